Namespace Global.Brinofen.Forecasting.Services.Interfaces
    Public Interface IForecastRestClient
    End Interface
End Namespace
