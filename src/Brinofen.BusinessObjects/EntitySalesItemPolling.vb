Namespace Global.Brinofen.BusinessObjects

    Public Class EntitySalesItemPolling

    End Class

End Namespace
