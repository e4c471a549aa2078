Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class PaymentType


        Public Sub New()
        End Sub

    End Class

End Namespace
