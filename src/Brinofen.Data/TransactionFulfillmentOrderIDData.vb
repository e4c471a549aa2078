Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module TransactionFulfillmentOrderIDData

        Public Function qryRENVATECTransactionFulfillmentOrderID_GetByTransactionFulfillmentOrderDetailID_Scalar(ByVal transactionFulfillmentOrderDetailID As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryRENVATECTransactionFulfillmentOrderID_GetByTransactionFulfillmentOrderDetailID", {New SqlParameter("@transactionFulfillmentOrderDetailID", transactionFulfillmentOrderDetailID)}, Nothing, transaction))
        End Function
    End Module

End Namespace
