Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module TransactionFulfillmentDispatchLogData

        Public Function qryRENVATECTransactionFulfillmentDispatchLog_Insert(ByVal transactionFulfillmentOrderDetailID As Integer, ByVal entityID As Long, ByVal itemID As Long, ByVal dispatchInvQty As Double, ByVal dispatchAmount As Decimal, ByVal dispatchDate As Date, ByVal dispatchCost As Decimal, ByVal unitOfMeasureID As Short, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionFulfillmentDispatchLog_Insert", {New SqlParameter("@transactionFulfillmentOrderDetailID", transactionFulfillmentOrderDetailID), New SqlParameter("@entityID", entityID), New SqlParameter("@itemID", itemID), New SqlParameter("@dispatchInvQty", dispatchInvQty), New SqlParameter("@dispatchAmount", dispatchAmount), New SqlParameter("@dispatchDate", dispatchDate), New SqlParameter("@dispatchCost", dispatchCost), New SqlParameter("@unitOfMeasureID", unitOfMeasureID)}, Nothing, transaction)
        End Function
    End Module

End Namespace
