Namespace Global.Brinofen.Ordering.Services.Interfaces
    Public Interface ITransactionReceiveLogService
    End Interface
End Namespace
