Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface IInvTransactionStockCountService
    End Interface
End Namespace
