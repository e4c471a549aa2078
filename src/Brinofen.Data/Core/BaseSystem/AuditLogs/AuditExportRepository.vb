Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.BaseSystem.AuditLogs

    Public Class AuditExportRepository

        ''' <summary>
        ''' Sends startDate, endDate and currentDay as three DateTime parameters, xsltManagerId as
        ''' BigInt and status as Bit, since ADO.NET infers each type from the Visual Basic value.
        ''' Nothing fills the connection slot, and only the transaction is forwarded.
        ''' </summary>
        Public Shared Function InsertAuditExport(
            ByVal auditID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal currentDay As Date,
            ByVal xsltManagerId As Long,
            ByVal status As Boolean,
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
