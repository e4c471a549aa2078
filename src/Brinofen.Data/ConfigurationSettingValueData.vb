Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wrappers for setting values stored against configuration templates. The Insert returns the
    ''' new key through a ByRef argument, and Update and Delete work by that key. Readers list
    ''' values by single ID, template, entity or zone.
    ''' </summary>
    Public Class ConfigurationSettingValueData

        Public Shared Function qryRENVATECConfigurationSettingValue_Delete(
            ByVal configurationSettingValueID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECConfigurationSettingValue_Delete", {New SqlParameter("@configurationSettingValueID", configurationSettingValueID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECConfigurationSettingValue_GetByID_Reader(
            ByVal configurationSettingValueID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECConfigurationSettingValue_GetByID", {New SqlParameter("@configurationSettingValueID", configurationSettingValueID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Follows the same ByRef output pattern as qryRENVATECConfigurationEntityTemplate_Insert:
        ''' the value the caller passes in only seeds the Output parameter.
        ''' </summary>
        Public Shared Function qryRENVATECConfigurationSettingValue_Insert(
            ByVal configurationSettingID As Integer,
            ByVal configurationTemplateID As Integer,
            ByVal value As String,
            ByRef configurationSettingValueID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Kept in a variable so its Value can be read back once the procedure has run.
            Dim configurationSettingValueIDParameter As New SqlParameter("@configurationSettingValueID", configurationSettingValueID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECConfigurationSettingValue_Insert", {
                New SqlParameter("@configurationSettingID", configurationSettingID),
                New SqlParameter("@configurationTemplateID", configurationTemplateID),
                New SqlParameter("@value", value),
                configurationSettingValueIDParameter}, Nothing, transaction, timeout)
            ' A database null output leaves 0 in the Integer. Otherwise the Object value is
            ' converted implicitly and would throw if not numeric.
            configurationSettingValueID = If(IsDBNull(configurationSettingValueIDParameter.Value), Nothing, configurationSettingValueIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' entityID is a Long here, while the template and setting keys in this class are Integer.
        ''' </summary>
        Public Shared Function qryRENVATECConfigurationSettingValue_ListByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECConfigurationSettingValue_ListByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Lists values by zone, again through an open reader the caller must close.
        ''' </summary>
        Public Shared Function qryRENVATECConfigurationSettingValue_ListByZoneID_Reader(
            ByVal zoneID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECConfigurationSettingValue_ListByZoneID", {New SqlParameter("@zoneID", zoneID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECConfigurationSettingValue_SelectByConfigurationTemplateID_Reader(
            ByVal configurationTemplateID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECConfigurationSettingValue_SelectByConfigurationTemplateID", {New SqlParameter("@configurationTemplateID", configurationTemplateID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Changes only the value text of the row named by configurationSettingValueID, the key
        ''' that qryRENVATECConfigurationSettingValue_Insert returns.
        ''' </summary>
        Public Shared Function qryRENVATECConfigurationSettingValue_Update(
            ByVal configurationSettingValueID As Integer,
            ByVal value As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECConfigurationSettingValue_Update", {
                New SqlParameter("@configurationSettingValueID", configurationSettingValueID),
                New SqlParameter("@value", value)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
