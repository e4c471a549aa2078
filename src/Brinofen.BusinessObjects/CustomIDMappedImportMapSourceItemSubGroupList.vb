Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomIDMappedImportMapSourceItemSubGroupList
        Inherits List(Of CustomIDMappedImportMapSourceItemSubGroup)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one sub-group mapping per remaining row of the reader, in read order. A reader
        ''' with no rows gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal fullLoad As Boolean = True)
            While reader.Read()
                Add(New CustomIDMappedImportMapSourceItemSubGroup(reader))
            End While
        End Sub
    End Class

End Namespace
