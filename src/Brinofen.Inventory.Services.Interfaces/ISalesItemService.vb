Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface ISalesItemService
    End Interface
End Namespace
