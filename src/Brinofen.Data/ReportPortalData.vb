Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class ReportPortalData

        ''' <summary>
        ''' Looks up an application user by name, sent as NVarChar. tableName (default "table0") and
        ''' the other options go to ExecuteDataSet unchanged.
        ''' </summary>
        Public Shared Function GetAppUserByName(
            ByVal name As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("GetAppUserByName", {New SqlParameter("@name", name)}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
