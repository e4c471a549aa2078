Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface ISalesItemInventoryItemQuantityService
    End Interface
End Namespace
