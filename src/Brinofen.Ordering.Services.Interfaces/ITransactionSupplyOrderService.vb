Namespace Global.Brinofen.Ordering.Services.Interfaces
    Public Interface ITransactionSupplyOrderService
    End Interface
End Namespace
