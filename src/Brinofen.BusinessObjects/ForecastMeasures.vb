Namespace Global.Brinofen.BusinessObjects

    Public Enum ForecastMeasures
        Sales = 0
        TotalSales = 1
    End Enum

End Namespace
