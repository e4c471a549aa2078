Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class CustomIDMappedImportMapSourceSalesItemGroupList
        Inherits List(Of CustomIDMappedImportMapSourceSalesItemGroup)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads until Read returns False, one mapping per row; the reader is not closed here.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal fullLoad As Boolean = True)
            While reader.Read()
                Add(New CustomIDMappedImportMapSourceSalesItemGroup(reader))
            End While
        End Sub

        ''' <summary>The mapped ID of the source system's ID, or Nothing when it is not mapped.</summary>
        Public Function GetGroupIDByExternalID(ByVal externalID As String) As Long?
            ' The first match in list order wins on duplicates; the comparison is ordinal and
            ' ignores case, so "g7" finds "G7".
            Dim mapping = Find(Function(m) String.Equals(m.SourceGroupID, externalID, StringComparison.OrdinalIgnoreCase))
            ' The typed Nothing keeps the result an empty Long? when nothing matches, instead of
            ' 0.
            Return If(mapping Is Nothing, CType(Nothing, Long?), mapping.SalesItemGroupID)
        End Function

    End Class

End Namespace
