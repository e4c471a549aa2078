Namespace Global.Brinofen.QUAREBEX.BusinessObjects

    Public Class OnAccountSalePollingList
        Inherits List(Of OnAccountSalePolling)

    End Class

End Namespace
