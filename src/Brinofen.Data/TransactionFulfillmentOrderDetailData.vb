Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module TransactionFulfillmentOrderDetailData

        Public Function qryRENVATECTransactionFulfillmentOrderDetail_Insert(ByVal transactionFulfillmentOrderID As Object, ByVal fulfillmentDetailStatus As Object, ByVal transactionSupplyOrderDetailID As Object, ByVal backorderQty As Object, ByVal commitedQty As Object, ByVal pickQty As Object, ByVal packQty As Object, ByVal dispatchQty As Object, ByVal returnQty As Object, ByVal getValueOrDefault As Object, ByVal getValueOrDefault2 As Object, ByVal transactionFulfillmentOrderDetailID As Object, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionFulfillmentOrderDetail_Insert", {New SqlParameter("@transactionFulfillmentOrderID", transactionFulfillmentOrderID), New SqlParameter("@fulfillmentDetailStatus", fulfillmentDetailStatus), New SqlParameter("@transactionSupplyOrderDetailID", transactionSupplyOrderDetailID), New SqlParameter("@backorderQty", backorderQty), New SqlParameter("@commitedQty", commitedQty), New SqlParameter("@pickQty", pickQty), New SqlParameter("@packQty", packQty), New SqlParameter("@dispatchQty", dispatchQty), New SqlParameter("@returnQty", returnQty), New SqlParameter("@getValueOrDefault", getValueOrDefault), New SqlParameter("@getValueOrDefault2", getValueOrDefault2), New SqlParameter("@transactionFulfillmentOrderDetailID", transactionFulfillmentOrderDetailID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECTransactionFulfillmentOrderDetail_Update(ByVal transactionFulfillmentOrderDetailID As Object, ByVal fulfillmentDetailStatus As Object, ByVal backorderQty As Object, ByVal commitedQty As Object, ByVal pickQty As Object, ByVal packQty As Object, ByVal dispatchQty As Object, ByVal returnQty As Object, ByVal valueOrDefault As Object, ByVal valueOrDefault2 As Object, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionFulfillmentOrderDetail_Update", {New SqlParameter("@transactionFulfillmentOrderDetailID", transactionFulfillmentOrderDetailID), New SqlParameter("@fulfillmentDetailStatus", fulfillmentDetailStatus), New SqlParameter("@backorderQty", backorderQty), New SqlParameter("@commitedQty", commitedQty), New SqlParameter("@pickQty", pickQty), New SqlParameter("@packQty", packQty), New SqlParameter("@dispatchQty", dispatchQty), New SqlParameter("@returnQty", returnQty), New SqlParameter("@valueOrDefault", valueOrDefault), New SqlParameter("@valueOrDefault2", valueOrDefault2)}, Nothing, transaction)
        End Function
    End Module

End Namespace
