Namespace Global.Brinofen.BusinessObjects.Labour

    Public Class UserEvent

        Public Property EventDateTime As DateTime
        Public Property UserID As Long
        Public Property EventEnum As Integer
        Public Property ByUserFullName As String
        Public Property UserEventID As Long

        Public Sub New()
        End Sub

    End Class

End Namespace
