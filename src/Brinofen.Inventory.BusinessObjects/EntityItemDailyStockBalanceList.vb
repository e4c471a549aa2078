Namespace Global.Brinofen.Inventory.BusinessObjects

    ''' <summary>
    ''' A named list type of EntityItemDailyStockBalance that adds nothing to List(Of T).
    ''' </summary>
    Public Class EntityItemDailyStockBalanceList
        Inherits List(Of EntityItemDailyStockBalance)

    End Class

End Namespace
