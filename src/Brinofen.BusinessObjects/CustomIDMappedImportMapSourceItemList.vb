Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomIDMappedImportMapSourceItemList
        Inherits List(Of CustomIDMappedImportMapSourceItem)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one item mapping per remaining row of the reader, in read order, so an empty reader
        ''' leaves the list empty.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal fullLoad As Boolean = True)
            While reader.Read()
                Add(New CustomIDMappedImportMapSourceItem(reader))
            End While
        End Sub

        ''' <summary>The mapped ID of the source system's ID, or Nothing when it is not mapped.</summary>
        Public Function GetItemIdBySourceItemId(ByVal sourceItemID As String) As Long?
            ' Find returns the first match in list order and compares ordinally, ignoring case, so
            ' "ab1" matches "AB1". With duplicate source IDs only the first counts, and a Nothing
            ' argument matches only an entry whose SourceItemID is Nothing.
            Dim mapping = Find(Function(m) String.Equals(m.SourceItemID, sourceItemID, StringComparison.OrdinalIgnoreCase))
            ' Find gives Nothing when no entry matches, and that becomes an empty Long? rather
            ' than 0.
            Return If(mapping Is Nothing, CType(Nothing, Long?), mapping.ItemID)
        End Function

    End Class

End Namespace
