Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module TransactionFulfillmentOrdersData

        Public Function qryRENVATECTransactionFulfillmentOrders_ListByFulfillmentCentreID_Reader(ByVal fulfillmentCentreID As Integer, ByVal filterType As Short, ByVal entityId As Integer, ByVal includeOverdue As Boolean, ByVal orderClassID As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionFulfillmentOrders_ListByFulfillmentCentreID", {New SqlParameter("@fulfillmentCentreID", fulfillmentCentreID), New SqlParameter("@filterType", filterType), New SqlParameter("@entityId", entityId), New SqlParameter("@includeOverdue", includeOverdue), New SqlParameter("@orderClassID", orderClassID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECTransactionFulfillmentOrders_ListByTransactionFulfillmentOrderID_Reader(ByVal transactionFulfillmentOrderID As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionFulfillmentOrders_ListByTransactionFulfillmentOrderID", {New SqlParameter("@transactionFulfillmentOrderID", transactionFulfillmentOrderID)}, Nothing, transaction)
        End Function
    End Module

End Namespace
