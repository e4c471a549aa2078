Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class EntityZone

        Public Property ZoneID As TKey
        Public Property EntityID As TKey
        Public Property Entity As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            Entity = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Entity", Nothing)
        End Sub

    End Class

End Namespace
