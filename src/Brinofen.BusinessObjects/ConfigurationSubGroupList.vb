Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class ConfigurationSubGroupList
        Inherits DataTable

        Public Sub New()
        End Sub

        ''' <summary>
        ''' DataTable.Load shapes the table from the reader's schema and fills it with the reader's
        ''' rows, so no columns are declared here.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal fullLoad As Boolean = True)
            Load(reader)
        End Sub
    End Class

End Namespace
