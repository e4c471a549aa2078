Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface IUsageCostService
    End Interface
End Namespace
