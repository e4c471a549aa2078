Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Stored-procedure wrappers for links between an entity and a configuration template. Deletes
    ''' work either by the link's key or by the entity and template pair. The Insert hands the new
    ''' key back through a ByRef argument.
    ''' </summary>
    Public Class ConfigurationEntityTemplateData

        Public Shared Function qryRENVATECConfigurationEntityTemplate_Delete(
            ByVal configurationEntityTemplateID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECConfigurationEntityTemplate_Delete", {New SqlParameter("@configurationEntityTemplateID", configurationEntityTemplateID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Deletes by the entityID and configurationTemplateID pair instead of the link's own key,
        ''' so the caller needs no stored link ID.
        ''' </summary>
        Public Shared Function qryRENVATECConfigurationEntityTemplate_DeleteByTemplateAndEntity(
            ByVal entityID As Long,
            ByVal configurationTemplateID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECConfigurationEntityTemplate_DeleteByTemplateAndEntity", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@configurationTemplateID", configurationTemplateID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' configurationEntityTemplateID is ByRef. Its incoming value only seeds the parameter, and
        ''' after the call it holds the output value the procedure set.
        ''' </summary>
        Public Shared Function qryRENVATECConfigurationEntityTemplate_Insert(
            ByVal entityID As Long,
            ByVal configurationTemplateID As Integer,
            ByRef configurationEntityTemplateID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Direction Output makes the procedure's value readable from this parameter object
            ' after execution. That is why it is kept in a variable instead of built inline like
            ' the other parameters.
            Dim configurationEntityTemplateIDParameter As New SqlParameter("@configurationEntityTemplateID", configurationEntityTemplateID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECConfigurationEntityTemplate_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@configurationTemplateID", configurationTemplateID),
                configurationEntityTemplateIDParameter}, Nothing, transaction, timeout)
            ' A database null output becomes Nothing, which assigns 0 to the Integer. Any other
            ' value is converted implicitly from Object, so a value that cannot become an Integer
            ' would throw here.
            configurationEntityTemplateID = If(IsDBNull(configurationEntityTemplateIDParameter.Value), Nothing, configurationEntityTemplateIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Lists setting values for one configurationSettingID through an open reader that the
        ''' caller must close.
        ''' </summary>
        Public Shared Function qryRENVATECConfigurationEntityTemplate_ListSettingValuesByConfigurationSettingID_Reader(
            ByVal configurationSettingID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECConfigurationEntityTemplate_ListSettingValuesByConfigurationSettingID", {New SqlParameter("@configurationSettingID", configurationSettingID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECConfigurationEntityTemplate_SelectAll_Reader(
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' An empty parameter array is passed because this procedure is called without
            ' arguments.
            Return DataUtility.ExecuteReader("qryRENVATECConfigurationEntityTemplate_SelectAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECConfigurationEntityTemplate_SelectByTemplateID_Reader(
            ByVal configurationTemplateID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECConfigurationEntityTemplate_SelectByTemplateID", {New SqlParameter("@configurationTemplateID", configurationTemplateID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
