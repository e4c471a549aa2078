Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Inventory

    Public Class TransactionItemRepository

        Public Shared Function qryRENVATECTransactionItem_ListLastTransactionTime_Scalar(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As DateTime
            ' CDate turns a Nothing scalar into the default Date and throws InvalidCastException
            ' on DBNull, so callers get one of those when there is no value.
            Return CDate(DataUtility.ExecuteScalar("qryRENVATECTransactionItem_ListLastTransactionTime", {New SqlParameter("@entityID", entityID)}, Nothing, transaction))
        End Function
    End Class

End Namespace
