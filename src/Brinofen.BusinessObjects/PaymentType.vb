Namespace Global.Brinofen.BusinessObjects

    Public Class PaymentType


        Public Sub New()
        End Sub

    End Class

End Namespace
