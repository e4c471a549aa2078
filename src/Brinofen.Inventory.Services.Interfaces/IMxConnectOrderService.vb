Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface IMxConnectOrderService
    End Interface
End Namespace
