Namespace Global.Brinofen.Forecasting.Services.Interfaces
    Public Interface IRetrieveForecastMessageService
    End Interface
End Namespace
