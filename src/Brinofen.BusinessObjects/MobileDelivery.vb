Namespace Global.Brinofen.BusinessObjects

    Public Class MobileDelivery

        Public Property Id As Long
        Public Property RequestUser As String
        Public Property ApplyTime As DateTime
        Public Property Details As String

    End Class

End Namespace
