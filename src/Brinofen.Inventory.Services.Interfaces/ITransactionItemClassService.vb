Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface ITransactionItemClassService
    End Interface
End Namespace
