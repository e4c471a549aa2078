Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class AppSettingsData

        Public Shared Function GetAppSettingsByName(
            ByVal settingName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Looks a setting up by name alone. The returned reader belongs to the caller, who
            ' must dispose it.
            Return DataUtility.ExecuteReader("GetAppSettingsByName", {New SqlParameter("@settingName", settingName)}, Nothing, transaction)
        End Function
    End Class

End Namespace
