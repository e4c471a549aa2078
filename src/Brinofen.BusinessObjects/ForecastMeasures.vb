Namespace Global.Brinofen.BusinessObjects

    Public Enum ForecastMeasures
        Sales = 0
        TotalSales = 1
        LaneAvgItems = 2
        ServiceCount = 3
    End Enum

End Namespace
