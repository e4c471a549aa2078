Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class AppSettingsData

        Public Shared Function GetAppSettingsByName(ByVal settingName As String, Optional ByVal tableName As String = "table0", Optional ByVal connection As SqlConnection = Nothing, Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("GetAppSettingsByName", {New SqlParameter("@settingName", settingName)}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
