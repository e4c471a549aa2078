Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Reads product property templates, returning all templates as a DataSet and the properties of
    ''' one template as a reader keyed by its id. The DataSet call forwards table name, connection,
    ''' transaction and timeout to DataUtility.
    ''' </summary>
    Public Class ProductPropertyTemplateData

        Public Shared Function qryRENVATECProductPropertyTemplate_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECProductPropertyTemplate_ListAll", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECProductPropertyTemplate_ListProductProperties_Reader(
            ByVal productPropertyTemplateId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The template id is Integer and goes as int. Only a transaction can be given, and the
            ' caller must close the returned reader.
            Return DataUtility.ExecuteReader("qryRENVATECProductPropertyTemplate_ListProductProperties", {New SqlParameter("@productPropertyTemplateId", productPropertyTemplateId)}, Nothing, transaction)
        End Function
    End Class

End Namespace
