Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Stores and finds cached report output. Rows are inserted with their report file, parameters
    ''' and parameter hash, then found by id, by file, hash, type and user, by process id, by export
    ''' and XSLT ids, or by date range. They can also be updated in full and deleted. The lookup
    ''' columns mirror those written on insert, so an inserted row can be found again by the same
    ''' values. UpdateAllMatchingReady applies output details to matching rows and returns rows as a
    ''' DataSet. Most parameters are typed Object, so their SQL types come from runtime values.
    ''' </summary>
    Public Class CachedReportData

        Public Shared Function qryRENVATECCachedReport_Delete(
            ByVal cachedReportID As Long,
            ByVal updateDate As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' updateDate is sent as a String, so any conversion to a date happens on the server.
            ' The integer result from ExecuteNonQuery is returned unchanged.
            Return DataUtility.ExecuteNonQuery("qryRENVATECCachedReport_Delete", {New SqlParameter("@cachedReportID", cachedReportID), New SqlParameter("@updateDate", updateDate)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECCachedReport_Get_Reader(
            ByVal cachedReportID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' cachedReportID is Integer here although the delete takes a Long. Ids beyond the
            ' Integer range can be deleted but not fetched through this method.
            Return DataUtility.ExecuteReader("qryRENVATECCachedReport_Get", {New SqlParameter("@cachedReportID", cachedReportID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECCachedReport_GetByDateUserIdEntityIdStatus_Reader(
            ByVal fromDate As Date,
            ByVal toDate As Date,
            ByVal userId As Long,
            ByVal entityId As Long,
            ByVal reportStatus As Short,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' fromDate and toDate go out as datetime, and whether the range is inclusive is set by
            ' the procedure. reportStatus is a Short, inferred as smallint.
            Return DataUtility.ExecuteReader("qryRENVATECCachedReport_GetByDateUserIdEntityIdStatus", {
                New SqlParameter("@fromDate", fromDate),
                New SqlParameter("@toDate", toDate),
                New SqlParameter("@userId", userId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@reportStatus", reportStatus)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECCachedReport_GetByProcessIdOrReady_Reader(
            ByVal processId As Guid,
            ByVal reportFile As String,
            ByVal parameterHash As Integer,
            ByVal reportType As Short,
            ByVal userId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' processId is a Guid, inferred as uniqueidentifier. The other four values are typed,
            ' so Nothing can only reach the server through reportFile.
            Return DataUtility.ExecuteReader("qryRENVATECCachedReport_GetByProcessIdOrReady", {
                New SqlParameter("@processId", processId),
                New SqlParameter("@reportFile", reportFile),
                New SqlParameter("@parameterHash", parameterHash),
                New SqlParameter("@reportType", reportType),
                New SqlParameter("@userId", userId)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECCachedReport_GetByQueueExportIdAndXsltManagerId_Reader(
            ByVal queueExportId As Object,
            ByVal xsltManagerId As Object,
            ByVal providerType As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' All three values are Object. A Nothing value leaves its parameter unsupplied, so
            ' searching for a NULL column needs DBNull.Value instead.
            Return DataUtility.ExecuteReader("qryRENVATECCachedReport_GetByQueueExportIdAndXsltManagerId", {
                New SqlParameter("@queueExportId", queueExportId),
                New SqlParameter("@xsltManagerId", xsltManagerId),
                New SqlParameter("@providerType", providerType)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECCachedReport_GetByUser_Reader(
            ByVal reportFile As Object,
            ByVal parameterHash As Object,
            ByVal reportType As Object,
            ByVal userId As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes the same report file, parameter hash, report type and user as the process-id
            ' lookup, but as untyped Object values and with no process id.
            Return DataUtility.ExecuteReader("qryRENVATECCachedReport_GetByUser", {
                New SqlParameter("@reportFile", reportFile),
                New SqlParameter("@parameterHash", parameterHash),
                New SqlParameter("@reportType", reportType),
                New SqlParameter("@userId", userId)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECCachedReport_Insert(
            ByVal reportFile As Object,
            ByVal parameters As Object,
            ByVal parameterHash As Object,
            ByVal outputFile As Object,
            ByVal generatedOn As Object,
            ByVal title As Object,
            ByVal reportType As Object,
            ByVal userID As Object,
            ByVal reportStatus As Object,
            ByVal lastDownloadUserID As Object,
            ByVal lastDownloadDate As Object,
            ByVal processID As Object,
            ByVal stableDate As Object,
            ByVal downloadFileName As Object,
            ByVal queueExportId As Object,
            ByVal xsltManagerId As Object,
            ByVal providerType As Object,
            ByRef cachedReportID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The type is set explicitly to Int with no starting value, since there is no typed
            ' ByRef value to infer it from.
            Dim cachedReportIDParameter As New SqlParameter("@cachedReportID", SqlDbType.Int) With {.Direction = ParameterDirection.Output}
            ' Any argument passed as Nothing leaves its parameter unsupplied rather than sent as
            ' NULL. Columns meant to be NULL need DBNull.Value.
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECCachedReport_Insert", {
                New SqlParameter("@reportFile", reportFile),
                New SqlParameter("@parameters", parameters),
                New SqlParameter("@parameterHash", parameterHash),
                New SqlParameter("@outputFile", outputFile),
                New SqlParameter("@generatedOn", generatedOn),
                New SqlParameter("@title", title),
                New SqlParameter("@reportType", reportType),
                New SqlParameter("@userID", userID),
                New SqlParameter("@reportStatus", reportStatus),
                New SqlParameter("@lastDownloadUserID", lastDownloadUserID),
                New SqlParameter("@lastDownloadDate", lastDownloadDate),
                New SqlParameter("@processID", processID),
                New SqlParameter("@stableDate", stableDate),
                New SqlParameter("@downloadFileName", downloadFileName),
                New SqlParameter("@queueExportId", queueExportId),
                New SqlParameter("@xsltManagerId", xsltManagerId),
                New SqlParameter("@providerType", providerType),
                cachedReportIDParameter}, Nothing, transaction)
            ' The value is copied back without a DBNull check. If the procedure sets no id, the
            ' caller receives DBNull.Value rather than Nothing, unlike the other output wrappers.
            cachedReportID = cachedReportIDParameter.Value
            Return result
        End Function

        Public Shared Function qryRENVATECCachedReport_Update(
            ByVal cachedReportID As Object,
            ByVal reportFile As Object,
            ByVal parameters As Object,
            ByVal parameterHash As Object,
            ByVal outputFile As Object,
            ByVal generatedOn As Object,
            ByVal countUsed As Object,
            ByVal title As Object,
            ByVal reportType As Object,
            ByVal userID As Object,
            ByVal reportStatus As Object,
            ByVal lastDownloadUserID As Object,
            ByVal lastDownloadDate As Object,
            ByVal processID As Object,
            ByVal stableDate As Object,
            ByVal downloadFileName As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Every column, countUsed included, is sent on each update, so a caller changing one
            ' field must supply the current values of the rest. A Nothing argument is left
            ' unsupplied for the procedure to default or reject.
            Return DataUtility.ExecuteNonQuery("qryRENVATECCachedReport_Update", {
                New SqlParameter("@cachedReportID", cachedReportID),
                New SqlParameter("@reportFile", reportFile),
                New SqlParameter("@parameters", parameters),
                New SqlParameter("@parameterHash", parameterHash),
                New SqlParameter("@outputFile", outputFile),
                New SqlParameter("@generatedOn", generatedOn),
                New SqlParameter("@countUsed", countUsed),
                New SqlParameter("@title", title),
                New SqlParameter("@reportType", reportType),
                New SqlParameter("@userID", userID),
                New SqlParameter("@reportStatus", reportStatus),
                New SqlParameter("@lastDownloadUserID", lastDownloadUserID),
                New SqlParameter("@lastDownloadDate", lastDownloadDate),
                New SqlParameter("@processID", processID),
                New SqlParameter("@stableDate", stableDate),
                New SqlParameter("@downloadFileName", downloadFileName)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECCachedReport_UpdateAllMatchingReady(
            ByVal cachedReportID As Object,
            ByVal reportFile As Object,
            ByVal parameterHash As Object,
            ByVal outputFile As Object,
            ByVal generatedOn As Object,
            ByVal countUsed As Object,
            ByVal reportType As Object,
            ByVal lastDownloadUserID As Object,
            ByVal lastDownloadDate As Object,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Only the source id, the matching keys and the output and download columns are sent.
            ' Returned rows are read into a DataSet under tableName, with the optional connection
            ' and transaction passed through.
            Return DataUtility.ExecuteDataSet("qryRENVATECCachedReport_UpdateAllMatchingReady", {
                New SqlParameter("@cachedReportID", cachedReportID),
                New SqlParameter("@reportFile", reportFile),
                New SqlParameter("@parameterHash", parameterHash),
                New SqlParameter("@outputFile", outputFile),
                New SqlParameter("@generatedOn", generatedOn),
                New SqlParameter("@countUsed", countUsed),
                New SqlParameter("@reportType", reportType),
                New SqlParameter("@lastDownloadUserID", lastDownloadUserID),
                New SqlParameter("@lastDownloadDate", lastDownloadDate)}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
