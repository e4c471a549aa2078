Namespace Global.Brinofen.BusinessObjects

    Public Class InvTransactionStockCountView

    End Class

End Namespace
