Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class ReportSecurityData

        ''' <summary>
        ''' Reads the security rows for one report as a reader the caller must dispose; the report
        ''' id is sent as BigInt.
        ''' </summary>
        Public Shared Function qryRENVATECReportSecurity_GetByReportID_Reader(
            ByVal reportId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECReportSecurity_GetByReportID", {New SqlParameter("@reportId", reportId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends report id, group id and an Integer active value. It also passes timeout to
        ''' ExecuteNonQuery, which the other non-query methods shown here do not.
        ''' </summary>
        Public Shared Function qryRENVATECReportSecurity_Update(
            ByVal reportId As Long,
            ByVal groupId As Long,
            ByVal active As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECReportSecurity_Update", {
                New SqlParameter("@reportId", reportId),
                New SqlParameter("@groupId", groupId),
                New SqlParameter("@active", active)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
