Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Reads and updates security rows for one export ID.
    ''' </summary>
    Public Class ExportSecurityData

        Public Shared Function qryMMSExportSecurity_GetByExportID_Reader(
            ByVal exportID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSExportSecurity_GetByExportID", {New SqlParameter("@exportID", exportID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' timeout is forwarded as the last argument to DataUtility.ExecuteNonQuery; the default of
        ''' 0 is passed through as is. active is a Byte, so it binds as tinyint rather than bit.
        ''' </summary>
        Public Shared Function qryMMSExportSecurity_Update(
            ByVal exportID As Integer,
            ByVal groupId As Long,
            ByVal active As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSExportSecurity_Update", {
                New SqlParameter("@exportID", exportID),
                New SqlParameter("@groupId", groupId),
                New SqlParameter("@active", active)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
