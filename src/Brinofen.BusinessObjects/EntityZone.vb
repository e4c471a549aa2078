Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class EntityZone

        Public Property ZoneID As Integer
        Public Property EntityID As Long
        Public Property Entity As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ZoneID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ZoneID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            Entity = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Entity", Nothing)
        End Sub

    End Class

End Namespace
