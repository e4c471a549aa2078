Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Finds, inserts and re-statuses export log rows keyed by user and a status byte. The insert
    ''' hands back the new row's ID through a ByRef argument.
    ''' </summary>
    Public Class ExportLogData

        Public Shared Function qryMMSExportLog_FindByUserIDStatus_Reader(
            ByVal userID As Long,
            ByVal status As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSExportLog_FindByUserIDStatus", {New SqlParameter("@userID", userID), New SqlParameter("@status", status)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' exportLogID is both input and output. Its incoming value only seeds the Output
        ''' parameter, which also fixes that parameter's SQL type as int. After the call, the
        ''' variable is overwritten with whatever the query returned.
        ''' </summary>
        Public Shared Function qryMMSExportLog_Insert(
            ByVal userID As Long,
            ByVal fullName As String,
            ByVal status As Byte,
            ByRef exportLogID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim exportLogIDParameter As New SqlParameter("@exportLogID", exportLogID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSExportLog_Insert", {
                New SqlParameter("@userID", userID),
                New SqlParameter("@fullName", fullName),
                New SqlParameter("@status", status),
                exportLogIDParameter}, Nothing, transaction)
            ' A DBNull output becomes Nothing, which assigns 0 to the Integer. As a result, a
            ' caller sees the same 0 whether the query returned DBNull or an actual 0.
            exportLogID = If(IsDBNull(exportLogIDParameter.Value), Nothing, exportLogIDParameter.Value)
            Return result
        End Function

        Public Shared Function qryMMSExportLog_UpdateAllStatusByStatus(
            ByVal currentStatus As Byte,
            ByVal newStatus As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Takes no user or log ID, only the status to match and the status to set. Both are
            ' Byte, so they bind as tinyint.
            Return DataUtility.ExecuteNonQuery("qryMMSExportLog_UpdateAllStatusByStatus", {New SqlParameter("@currentStatus", currentStatus), New SqlParameter("@newStatus", newStatus)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSExportLog_UpdateStatus(
            ByVal exportLogID As Integer,
            ByVal status As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSExportLog_UpdateStatus", {New SqlParameter("@exportLogID", exportLogID), New SqlParameter("@status", status)}, Nothing, transaction)
        End Function
    End Class

End Namespace
