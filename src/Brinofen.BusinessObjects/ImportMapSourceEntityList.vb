Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A source system's codes mapped to this system's IDs.</summary>
    Public Class ImportMapSourceEntityList
        Inherits List(Of ImportMapSourceEntity)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ImportMapSourceEntity(reader))
            End While
        End Sub

        ''' <summary>The ID the source code is mapped to, or Nothing when it has no mapping.</summary>
        Public Function GetEntityIDByStoreNumber(ByVal storeNumber As String) As Long?
            Dim mapping As ImportMapSourceEntity = Find(Function(m) String.Equals(m.SourceStoreNumber, storeNumber, StringComparison.OrdinalIgnoreCase))
            If mapping Is Nothing Then Return Nothing
            Return mapping.EntityID
        End Function

    End Class

End Namespace
