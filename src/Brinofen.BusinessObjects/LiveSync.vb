Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One live-sync record: the entity, a sync Type and HeaderID, the SyncToken and when the
    ''' record was Created.
    ''' </summary>
    Public Class LiveSync

        Public Property LiveSyncID As Long
        Public Property EntityID As Long
        Public Property Type As String
        Public Property HeaderID As Integer
        Public Property SyncToken As String
        Public Property Created As DateTime

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader's current row without advancing it, taking each property from the
        ''' column of the same name through ReadField.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            LiveSyncID = ReadField(reader, "LiveSyncID")
            EntityID = ReadField(reader, "EntityID")
            Type = ReadField(reader, "Type")
            HeaderID = ReadField(reader, "HeaderID")
            SyncToken = ReadField(reader, "SyncToken")
            Created = ReadField(reader, "Created")
        End Sub

    End Class

End Namespace
