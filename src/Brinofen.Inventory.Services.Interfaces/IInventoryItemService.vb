Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface IInventoryItemService
    End Interface
End Namespace
