Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface IProductCostClassificationService
    End Interface
End Namespace
