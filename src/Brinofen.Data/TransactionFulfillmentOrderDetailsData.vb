Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module TransactionFulfillmentOrderDetailsData

        Public Function qryRENVATECTransactionFulfillmentOrderDetails_ListByTransactionFulfillmentOrderDetailID_Reader(ByVal transactionFulfillmentOrderDetailID As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionFulfillmentOrderDetails_ListByTransactionFulfillmentOrderDetailID", {New SqlParameter("@transactionFulfillmentOrderDetailID", transactionFulfillmentOrderDetailID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECTransactionFulfillmentOrderDetails_ListByTransactionFulfillmentOrderID_Reader(ByVal transactionFulfillmentOrderID As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionFulfillmentOrderDetails_ListByTransactionFulfillmentOrderID", {New SqlParameter("@transactionFulfillmentOrderID", transactionFulfillmentOrderID)}, Nothing, transaction)
        End Function
    End Module

End Namespace
