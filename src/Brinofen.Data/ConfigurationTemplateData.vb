Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class ConfigurationTemplateData

        ''' <summary>
        ''' Inserts a template by name and returns its new key through the ByRef
        ''' configurationTemplateID. The Integer return value is whatever ExecuteNonQuery reports,
        ''' not the key.
        ''' </summary>
        Public Shared Function qryRENVATECConfigurationTemplate_Insert(
            ByVal name As String,
            ByRef configurationTemplateID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Dim configurationTemplateIDParameter As New SqlParameter("@configurationTemplateID", configurationTemplateID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECConfigurationTemplate_Insert", {
                New SqlParameter("@name", name),
                configurationTemplateIDParameter}, Nothing, transaction, timeout)
            ' The output value exists only after the procedure has run, so this read must follow
            ' ExecuteNonQuery. A DBNull output becomes Nothing, which converts to 0 for the
            ' Integer: an output of 17 gives 17, and a NULL output gives 0.
            configurationTemplateID = If(IsDBNull(configurationTemplateIDParameter.Value), Nothing, configurationTemplateIDParameter.Value)
            Return result
        End Function

        Public Shared Function qryRENVATECConfigurationTemplate_SelectAll_Reader(
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The caller reads and disposes the returned reader.
            Return DataUtility.ExecuteReader("qryRENVATECConfigurationTemplate_SelectAll", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Class

End Namespace
