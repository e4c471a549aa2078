Namespace Global.Brinofen.BusinessObjects.Projections

    ''' <summary>
    ''' A list of ForecastingAdjustmentId with only the implicit parameterless constructor.
    ''' </summary>
    Public Class ForecastingAdjustmentIdList
        Inherits List(Of ForecastingAdjustmentId)

    End Class

End Namespace
