Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One pending offline synchronisation. SyncType is the kind as read from the row;
    ''' SynchronisationType is that kind parsed into OfflineSyncType by the service that reads it.
    ''' </summary>
    Public Class OfflineSync

        Public Property SynchronisationType As OfflineSyncType
        Public Property SyncType As String
        Public Property OfflineSyncId As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            SyncType = MxDataUtility.TryGetValueFromReader(Of String)(reader, "SyncType", Nothing)
            OfflineSyncId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "OfflineSyncId", Nothing)
        End Sub

    End Class

End Namespace
