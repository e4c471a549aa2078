Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module FulfillmentOrderDetailsData

        Public Function qryRENVATECFulfillmentOrderDetails_StockPosition_Reader(ByVal transactionFulfillmentOrderID As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFulfillmentOrderDetails_StockPosition", {New SqlParameter("@transactionFulfillmentOrderID", transactionFulfillmentOrderID)}, Nothing, transaction)
        End Function
    End Module

End Namespace
