Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.BaseSystem.AuditLogs

    Public Class AuditExportRepository

        Public Shared Function InsertAuditExport(
            ByVal auditID As Object,
            ByVal startDate As Object,
            ByVal endDate As Object,
            ByVal currentDay As Object,
            ByVal xsltManagerId As Object,
            ByVal status As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("InsertAuditExport", {
                New SqlParameter("@auditID", auditID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@currentDay", currentDay),
                New SqlParameter("@xsltManagerId", xsltManagerId),
                New SqlParameter("@status", status)}, Nothing, transaction)
        End Function

        Public Shared Function ListAuditExportByAuditId(
            ByVal auditId As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("ListAuditExportByAuditId", {New SqlParameter("@auditId", auditId)}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
