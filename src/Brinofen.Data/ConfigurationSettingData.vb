Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wrappers over configuration setting procedures. The reads return open readers. The one write
    ''' updates a value keyed by an enum number rather than a row ID.
    ''' </summary>
    Public Class ConfigurationSettingData

        ''' <summary>
        ''' Looks up by configurationEnum, the same Integer key that
        ''' qryRENVATECConfigurationSetting_UpdateValue writes through.
        ''' </summary>
        Public Shared Function qryRENVATECConfigurationSetting_GetByEnumForCache_Reader(
            ByVal configurationEnum As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECConfigurationSetting_GetByEnumForCache", {New SqlParameter("@configurationEnum", configurationEnum)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECConfigurationSetting_SelectAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECConfigurationSetting_SelectAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECConfigurationSetting_SelectAllByConfigurationSubGroupID_Reader(
            ByVal configurationSubGroupID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECConfigurationSetting_SelectAllByConfigurationSubGroupID", {New SqlParameter("@configurationSubGroupID", configurationSubGroupID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' searchTerm is sent as a plain parameter, so how it matches settings is decided entirely
        ''' by the procedure.
        ''' </summary>
        Public Shared Function qryRENVATECConfigurationSetting_SelectAllBySearchTerm_Reader(
            ByVal searchTerm As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECConfigurationSetting_SelectAllBySearchTerm", {New SqlParameter("@searchTerm", searchTerm)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' value is passed as a String whatever the setting represents, so the caller must format
        ''' it first. The Integer from DataUtility is returned unchanged.
        ''' </summary>
        Public Shared Function qryRENVATECConfigurationSetting_UpdateValue(
            ByVal configurationEnum As Integer,
            ByVal value As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECConfigurationSetting_UpdateValue", {New SqlParameter("@configurationEnum", configurationEnum), New SqlParameter("@value", value)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
