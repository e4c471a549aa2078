Imports Brinofen.Forecasting.Services.Models.RequestModels

Namespace Global.Brinofen.Forecasting.Services.Interfaces
    Public Interface IForecastRestClient
        ''' <summary>
        ''' Asks for a system forecast for the entity, as described by the request's fields.
        ''' </summary>
        Sub GenerateSystemForecast(entityId As Integer, request As SystemForecastGenerationRequest)
    End Interface
End Namespace
