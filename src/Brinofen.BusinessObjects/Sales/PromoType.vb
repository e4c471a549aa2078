Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class PromoType


        Public Sub New()
        End Sub

    End Class

End Namespace
