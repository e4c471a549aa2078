Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface IItemToppingService
    End Interface
End Namespace
