Namespace Global.Brinofen.Inventory.BusinessObjects

    ''' <summary>
    ''' The values are set explicitly, so integers stored or passed elsewhere keep their meaning.
    ''' </summary>
    Public Enum StockCountProcessType
        StockCount = 0
        StockCountChange = 1
    End Enum

End Namespace
