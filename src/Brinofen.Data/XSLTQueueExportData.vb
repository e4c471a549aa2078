Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Every function runs the one stored procedure named after it through DataUtility, builds its
    ''' SqlParameter array inline, and forwards the optional transaction unchanged so several calls
    ''' can share one caller-owned transaction.
    ''' </summary>
    Public Module XSLTQueueExportData

        ''' <summary>
        ''' eventId is a Short, so SqlClient infers a smallint parameter. The reader is returned
        ''' open, and closing and disposing it is left to the caller.
        ''' </summary>
        Public Function qryMMSTaskXSLTExport_ListByEventID_Reader(ByVal eventId As Short, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTaskXSLTExport_ListByEventID", {New SqlParameter("@eventId", eventId)}, Nothing, transaction)
        End Function

        Public Function qryMMSTaskXSLTExport_SelectByID_Reader(ByVal taskXSLTExportId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTaskXSLTExport_SelectByID", {New SqlParameter("@taskXSLTExportId", taskXSLTExportId)}, Nothing, transaction)
        End Function

        Public Function qryMMSTaskXSLTExport_SelectByTaskName_Reader(ByVal taskName As String, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTaskXSLTExport_SelectByTaskName", {New SqlParameter("@taskName", taskName)}, Nothing, transaction)
        End Function

        Public Function qryMMSTaskXSLTExportManager_ListByTaskXSLTExportID_Reader(ByVal taskXSLTExportId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTaskXSLTExportManager_ListByTaskXSLTExportID", {New SqlParameter("@taskXSLTExportId", taskXSLTExportId)}, Nothing, transaction)
        End Function

        Public Function qryMMSTaskXSLTExportEntity_ListByTaskXSLTExportID_Reader(ByVal taskXSLTExportId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTaskXSLTExportEntity_ListByTaskXSLTExportID", {New SqlParameter("@taskXSLTExportId", taskXSLTExportId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' CInt turns a Nothing scalar (no row returned) into 0. A DBNull in the first column would
        ''' throw InvalidCastException instead.
        ''' </summary>
        Public Function qryMMSTaskXSLTExportEntity_IsIncluded_Scalar(ByVal taskXSLTExportId As Long, ByVal entityId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSTaskXSLTExportEntity_IsIncluded", {New SqlParameter("@taskXSLTExportId", taskXSLTExportId), New SqlParameter("@entityId", entityId)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' The new row's key comes back through the ByRef xsltQueueExportId, and the return value
        ''' is the count reported by ExecuteNonQuery. endDate, stringKey, timeToExport and comment
        ''' are sent as DBNull when absent, because SqlClient treats a parameter whose Value is
        ''' Nothing as not supplied rather than as SQL NULL.
        ''' </summary>
        Public Function qryMMSXSLTQueueExport_Insert(ByRef xsltQueueExportId As Long?, ByVal taskXSLTExportId As Long, ByVal eventId As Short, ByVal entityId As Long, ByVal businessDay As Date, ByVal endDate As Date?,
                ByVal integerKey As Integer, ByVal longKey As Long, ByVal stringKey As String, ByVal vendorId As Long, ByVal timeToExport As Date?, ByVal status As Integer, ByVal retryCount As Integer, ByVal comment As String,
                Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The SQL type is set explicitly because an output parameter has no input value to
            ' infer it from. Its Value is only meaningful once ExecuteNonQuery has returned.
            Dim idParameter As New SqlParameter("@xsltQueueExportId", SqlDbType.BigInt) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSXSLTQueueExport_Insert", {
                idParameter,
                New SqlParameter("@taskXSLTExportId", taskXSLTExportId),
                New SqlParameter("@eventId", eventId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@endDate", If(endDate, CObj(DBNull.Value))),
                New SqlParameter("@integerKey", integerKey),
                New SqlParameter("@longKey", longKey),
                New SqlParameter("@stringKey", If(stringKey, CObj(DBNull.Value))),
                New SqlParameter("@vendorId", vendorId),
                New SqlParameter("@timeToExport", If(timeToExport, CObj(DBNull.Value))),
                New SqlParameter("@status", status),
                New SqlParameter("@retryCount", retryCount),
                New SqlParameter("@comment", If(comment, CObj(DBNull.Value)))}, Nothing, transaction)
            ' A DBNull output, such as when the procedure never assigns the id, yields an empty
            ' Long? instead of making CLng throw.
            xsltQueueExportId = If(IsDBNull(idParameter.Value), New Long?, CLng(idParameter.Value))
            Return result
        End Function

        ''' <summary>
        ''' Only the scheduling fields are sent: time to export, status, retry count and comment.
        ''' The keys, dates and vendor set at insert time cannot be changed through this call.
        ''' </summary>
        Public Function qryMMSXSLTQueueExport_Update(ByVal xsltQueueExportId As Long, ByVal timeToExport As Date?, ByVal status As Integer, ByVal retryCount As Integer, ByVal comment As String, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSXSLTQueueExport_Update", {
                New SqlParameter("@xsltQueueExportId", xsltQueueExportId),
                New SqlParameter("@timeToExport", If(timeToExport, CObj(DBNull.Value))),
                New SqlParameter("@status", status),
                New SqlParameter("@retryCount", retryCount),
                New SqlParameter("@comment", If(comment, CObj(DBNull.Value)))}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The procedure takes no inputs, so an empty parameter array is passed.
        ''' </summary>
        Public Function qryMMSXSLTQueueExport_ListDelayed_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSXSLTQueueExport_ListDelayed", New SqlParameter() {}, Nothing, transaction)
        End Function

    End Module

End Namespace
