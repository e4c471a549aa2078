Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class OfflineSync

        Public Property SynchronisationType As String
        Public Property SyncType As String
        Public Property OfflineSyncId As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            SynchronisationType = MxDataUtility.TryGetValueFromReader(Of String)(reader, "SynchronisationType", Nothing)
            SyncType = MxDataUtility.TryGetValueFromReader(Of String)(reader, "SyncType", Nothing)
            OfflineSyncId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "OfflineSyncId", Nothing)
        End Sub

    End Class

End Namespace
