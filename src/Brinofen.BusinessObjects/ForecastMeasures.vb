Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The measures a projection can be asked for.</summary>
    Public Enum ForecastMeasures
        Sales = 0
        TotalSales = 1
        LaneAvgItems = 2
        ServiceCount = 3
    End Enum

End Namespace
