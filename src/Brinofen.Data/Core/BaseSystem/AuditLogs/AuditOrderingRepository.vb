Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.BaseSystem.AuditLogs

    Public Class AuditOrderingRepository

        Public Shared Function InsertAuditOrdering(
            ByVal auditID As Object,
            ByVal auditDetails As Object,
            ByVal auditField As Object,
            ByVal oldValue As Object,
            ByVal newValue As Object,
            ByVal orderNumber As Object,
            ByVal orderDetailID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("InsertAuditOrdering", {
                New SqlParameter("@auditID", auditID),
                New SqlParameter("@auditDetails", auditDetails),
                New SqlParameter("@auditField", auditField),
                New SqlParameter("@oldValue", oldValue),
                New SqlParameter("@newValue", newValue),
                New SqlParameter("@orderNumber", orderNumber),
                New SqlParameter("@orderDetailID", orderDetailID)}, Nothing, transaction)
        End Function

        Public Shared Function ListAuditOrderingsByAuditId(
            ByVal auditId As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("ListAuditOrderingsByAuditId", {New SqlParameter("@auditId", auditId)}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
