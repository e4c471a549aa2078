Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomIDMappedImportMapSourceItemGroupList
        Inherits List(Of CustomIDMappedImportMapSourceItemGroup)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one item-group mapping per remaining row of the reader, in read order. An empty
        ''' reader gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal fullLoad As Boolean = True)
            While reader.Read()
                Add(New CustomIDMappedImportMapSourceItemGroup(reader))
            End While
        End Sub
    End Class

End Namespace
