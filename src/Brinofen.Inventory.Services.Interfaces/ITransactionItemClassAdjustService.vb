Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface ITransactionItemClassAdjustService
    End Interface
End Namespace
