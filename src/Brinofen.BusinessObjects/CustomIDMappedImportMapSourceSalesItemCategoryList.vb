Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomIDMappedImportMapSourceSalesItemCategoryList
        Inherits List(Of CustomIDMappedImportMapSourceSalesItemCategory)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal fullLoad As Boolean = True)
            While reader.Read()
                Add(New CustomIDMappedImportMapSourceSalesItemCategory(reader))
            End While
        End Sub
    End Class

End Namespace
