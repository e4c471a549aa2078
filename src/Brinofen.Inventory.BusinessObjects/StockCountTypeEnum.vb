Namespace Global.Brinofen.Inventory.BusinessObjects

    ''' <summary>The kind of a stock count location's count (its StockCountTypeID).</summary>
    Public Enum StockCountTypeEnum
        Actual
    End Enum

End Namespace
