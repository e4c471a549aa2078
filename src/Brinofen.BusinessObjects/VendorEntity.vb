Namespace Global.Brinofen.BusinessObjects

    Public Class VendorEntity

        ''' <summary>
        ''' Nullable, so Nothing marks that no delay is set, as distinct from a delay of 0 minutes.
        ''' </summary>
        Public Property AutoReceiveDelayMinutes As Integer?
        Public Property OrderItemCode As String
        Public Property AutoClearBackorders As Boolean

        Public Sub New()
        End Sub

    End Class

End Namespace
