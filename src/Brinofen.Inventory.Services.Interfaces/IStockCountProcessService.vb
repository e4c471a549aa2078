Imports Brinofen.BusinessObjects
Imports Brinofen.Inventory.BusinessObjects

Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface IStockCountProcessService
        ''' <summary>
        ''' processType picks StockCount (0) or StockCountChange (1) from StockCountProcessType.
        ''' </summary>
        Sub ProcessStockCountMessage(entityId As Long, itemId As Long, adjustDate As Date, processType As StockCountProcessType)
    End Interface
End Namespace
