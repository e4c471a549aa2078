Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One stored key/value text pair for a user, read from the UserID, PersistenceKey and
    ''' PersistenceValue columns.
    ''' </summary>
    Public Class PersistedObject

        Public Property UserID As Long
        Public Property PersistenceKey As String
        Public Property PersistenceValue As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' UserID is Long and the other two are String, so the ReadField result is converted to
        ''' each type on assignment.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            UserID = ReadField(reader, "UserID")
            PersistenceKey = ReadField(reader, "PersistenceKey")
            PersistenceValue = ReadField(reader, "PersistenceValue")
        End Sub

    End Class

    Public Class PersistedObjectList
        Inherits List(Of PersistedObject)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one PersistedObject per row in reader order; duplicate keys stay as separate items.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New PersistedObject(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
