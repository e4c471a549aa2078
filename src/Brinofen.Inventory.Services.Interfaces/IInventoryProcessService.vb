Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface IInventoryProcessService
    End Interface
End Namespace
