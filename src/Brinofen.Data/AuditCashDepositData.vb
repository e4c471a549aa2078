Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class AuditCashDepositData

        Public Shared Function qryRENVATECAuditCashDeposit_Insert(
            ByVal auditID As Long,
            ByVal auditDetails As String,
            ByVal auditField As String,
            ByVal oldValue As String,
            ByVal newValue As String,
            ByVal transactionCashDepositID As Long,
            ByVal auditCashDepositID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' All seven values go in as inputs, including auditCashDepositID, so nothing is read
            ' back. The Integer returned is whatever DataUtility.ExecuteNonQuery reports.
            Return DataUtility.ExecuteNonQuery("qryRENVATECAuditCashDeposit_Insert", {
                New SqlParameter("@auditID", auditID),
                New SqlParameter("@auditDetails", auditDetails),
                New SqlParameter("@auditField", auditField),
                New SqlParameter("@oldValue", oldValue),
                New SqlParameter("@newValue", newValue),
                New SqlParameter("@transactionCashDepositID", transactionCashDepositID),
                New SqlParameter("@auditCashDepositID", auditCashDepositID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECAuditCashDeposit_ListByAuditID(
            ByVal auditID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' tableName (default "table0"), connection and transaction are forwarded to
            ' DataUtility.ExecuteDataSet unchanged.
            Return DataUtility.ExecuteDataSet("qryRENVATECAuditCashDeposit_ListByAuditID", {New SqlParameter("@auditID", auditID)}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
