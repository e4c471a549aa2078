Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class RevenueCentreList
        Inherits List(Of RevenueCentre)

        Public Sub New()
        End Sub

    End Class

End Namespace
