Namespace Global.Brinofen.Forecasting.BusinessObjects

    Public Enum ForecastFilterFunction
        Average = 0
    End Enum

End Namespace
