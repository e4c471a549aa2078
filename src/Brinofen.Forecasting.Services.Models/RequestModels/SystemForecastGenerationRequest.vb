Namespace Global.Brinofen.Forecasting.Services.Models.RequestModels

    ''' <summary>
    ''' Describes the forecast to generate; ForecastId and SalesItemId are nullable, so Nothing
    ''' leaves either one unset.
    ''' </summary>
    Public Class SystemForecastGenerationRequest

        Public Property EntityId As Long
        Public Property ForecastDate As DateTime
        Public Property ForecastId As Long?
        Public Property SalesItemId As Long?
        Public Property ResetManagerForecast As Boolean

        Public Sub New()
        End Sub

    End Class

End Namespace
