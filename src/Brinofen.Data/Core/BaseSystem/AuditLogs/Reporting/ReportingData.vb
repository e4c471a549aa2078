' Opens a data reader on the cashier settlement audit report procedure for one entity, from a
' start time to an end value that is passed through untyped.
Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.BaseSystem.AuditLogs.Reporting

    Public Class ReportingData

        Public Shared Function qryRENVATECCashierSettlementAudit_Report_Reader(
            ByVal start As DateTime,
            ByVal endValue As Object,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The optional transaction is passed through, so the read can run inside the caller's
            ' open transaction.
            Return DataUtility.ExecuteReader("qryRENVATECCashierSettlementAudit_Report", {
                New SqlParameter("@start", start),
                New SqlParameter("@endValue", endValue),
                New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
