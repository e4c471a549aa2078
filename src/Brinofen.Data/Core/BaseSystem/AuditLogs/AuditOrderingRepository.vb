Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.BaseSystem.AuditLogs

    Public Class AuditOrderingRepository

        ''' <summary>
        ''' Sends auditField, oldValue and newValue as strings, so the caller must convert any
        ''' non-text value before the call. The order is identified twice, by the orderNumber text
        ''' and by the Long orderDetailID.
        ''' </summary>
        Public Shared Function InsertAuditOrdering(
            ByVal auditID As Long,
            ByVal auditDetails As String,
            ByVal auditField As String,
            ByVal oldValue As String,
            ByVal newValue As String,
            ByVal orderNumber As String,
            ByVal orderDetailID As Long,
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
