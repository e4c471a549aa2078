Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomIDMappedImportMapSourceSalesItemGroupList
        Inherits List(Of CustomIDMappedImportMapSourceSalesItemGroup)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal fullLoad As Boolean = True)
            While reader.Read()
                Add(New CustomIDMappedImportMapSourceSalesItemGroup(reader))
            End While
        End Sub
    End Class

End Namespace
