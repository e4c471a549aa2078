Namespace Global.Brinofen.BusinessObjects

    Public Class VendorEntity

        Public Property AutoReceiveDelayMinutes As Integer?
        Public Property OrderItemCode As String

        Public Sub New()
        End Sub

    End Class

End Namespace
