Namespace Global.Brinofen.BusinessObjects

    Public Class EntityItemDailyStockBalanceList
        Inherits DataTable

    End Class

End Namespace
