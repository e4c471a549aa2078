Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface ITransferService
    End Interface
End Namespace
