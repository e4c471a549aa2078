Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class Employee

        Public Property UserID As Long
        Public Property EntityID As Long
        Public Property Status As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            UserID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "UserID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            Status = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Status", Nothing)
        End Sub

    End Class

End Namespace
