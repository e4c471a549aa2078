Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class RevenueCentre


        Public Sub New()
        End Sub

    End Class

End Namespace
