Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Builds SimpleEntity objects from a reader, one per row, and exposes their ids as a separate
    ''' list.
    ''' </summary>
    Public Class SimpleEntityList
        Inherits List(Of SimpleEntity)

        Public ReadOnly Property EntityIdList As List(Of Long)
            Get
                ' Builds a new list on each access, in list order and keeping duplicates, so
                ' changing it leaves the entities unchanged.
                Return Me.Select(Function(x) x.EntityID).ToList()
            End Get
        End Property

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SimpleEntity(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
