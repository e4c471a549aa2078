Namespace Global.Brinofen.Forecasting.BusinessObjects

    ''' <summary>How the forecast values of several days are combined; callers pass it as a nullable value.</summary>
    Public Enum ForecastFilterFunction
        Average
    End Enum

End Namespace
