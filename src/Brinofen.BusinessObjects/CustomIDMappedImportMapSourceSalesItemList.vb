Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomIDMappedImportMapSourceSalesItemList
        Inherits List(Of CustomIDMappedImportMapSourceSalesItem)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal fullLoad As Boolean = True)
            While reader.Read()
                Add(New CustomIDMappedImportMapSourceSalesItem(reader))
            End While
        End Sub
    End Class

End Namespace
