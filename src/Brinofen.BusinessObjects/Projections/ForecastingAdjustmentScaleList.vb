Namespace Global.Brinofen.BusinessObjects.Projections

    ''' <summary>
    ''' A list with only the implicit parameterless constructor and no reader loader.
    ''' </summary>
    Public Class ForecastingAdjustmentScaleList
        Inherits List(Of ForecastingAdjustmentScale)

    End Class

End Namespace
