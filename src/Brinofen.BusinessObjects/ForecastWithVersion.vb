Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A forecast as the forecast API returns it, with the time it was generated.</summary>
    Public Class ForecastWithVersion

        Public Property GenerationDate As DateTime
        Public Property Forecast As Brinofen.Forecasting.BusinessObjects.Forecast

    End Class

End Namespace
