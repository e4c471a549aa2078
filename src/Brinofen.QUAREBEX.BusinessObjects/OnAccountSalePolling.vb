Namespace Global.Brinofen.QUAREBEX.BusinessObjects

    Public Class OnAccountSalePolling

    End Class

End Namespace
