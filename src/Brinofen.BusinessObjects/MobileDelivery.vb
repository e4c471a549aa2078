Namespace Global.Brinofen.BusinessObjects

    Public Class MobileDelivery

    End Class

End Namespace
