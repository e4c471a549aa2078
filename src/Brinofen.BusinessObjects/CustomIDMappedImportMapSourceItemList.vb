Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomIDMappedImportMapSourceItemList
        Inherits List(Of CustomIDMappedImportMapSourceItem)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal fullLoad As Boolean = True)
            While reader.Read()
                Add(New CustomIDMappedImportMapSourceItem(reader))
            End While
        End Sub
    End Class

End Namespace
