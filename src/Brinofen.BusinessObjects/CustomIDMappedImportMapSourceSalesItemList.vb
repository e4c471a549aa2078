Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomIDMappedImportMapSourceSalesItemList
        Inherits List(Of CustomIDMappedImportMapSourceSalesItem)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Consumes every remaining row, adding one mapping each; an empty reader leaves the list
        ''' empty.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal fullLoad As Boolean = True)
            While reader.Read()
                Add(New CustomIDMappedImportMapSourceSalesItem(reader))
            End While
        End Sub

        ''' <summary>The mapped ID of the source system's ID, or Nothing when it is not mapped.</summary>
        Public Function GetSalesItemIDByExternalID(ByVal externalID As String) As Long?
            ' Ordinal, case-insensitive match on the source key; Find stops at the first hit, so
            ' an earlier duplicate hides later ones.
            Dim mapping = Find(Function(m) String.Equals(m.SourceSalesItemID, externalID, StringComparison.OrdinalIgnoreCase))
            ' Casting Nothing to Long? keeps a miss distinct from a mapped ID of 0.
            Return If(mapping Is Nothing, CType(Nothing, Long?), mapping.SalesItemID)
        End Function

    End Class

End Namespace
