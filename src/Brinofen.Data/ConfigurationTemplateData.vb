Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class ConfigurationTemplateData

        Public Shared Function qryRENVATECConfigurationTemplate_Insert(
            ByVal name As String,
            ByVal configurationTemplateID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECConfigurationTemplate_Insert", {
                New SqlParameter("@name", name),
                New SqlParameter("@configurationTemplateID", configurationTemplateID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECConfigurationTemplate_SelectAll_Reader(
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECConfigurationTemplate_SelectAll", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Class

End Namespace
