Namespace Global.Brinofen.Inventory.BusinessObjects

    Public Enum StockCountProcessType
    End Enum

End Namespace
