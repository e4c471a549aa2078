Namespace Global.Brinofen.Inventory.BusinessObjects

    ''' <summary>
    ''' A named list type of EntityDailyStockBalance that adds nothing to List(Of T).
    ''' </summary>
    Public Class EntityDailyStockBalanceList
        Inherits List(Of EntityDailyStockBalance)

    End Class

End Namespace
