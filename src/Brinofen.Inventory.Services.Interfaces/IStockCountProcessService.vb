Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface IStockCountProcessService
    End Interface
End Namespace
