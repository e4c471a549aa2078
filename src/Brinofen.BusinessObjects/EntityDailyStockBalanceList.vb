Namespace Global.Brinofen.BusinessObjects

    Public Class EntityDailyStockBalanceList
        Inherits List(Of EntityDailyStockBalance)

    End Class

End Namespace
