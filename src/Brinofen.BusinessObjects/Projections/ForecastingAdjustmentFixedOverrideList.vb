Namespace Global.Brinofen.BusinessObjects.Projections

    ''' <summary>
    ''' A list with only the implicit parameterless constructor and no loader.
    ''' </summary>
    Public Class ForecastingAdjustmentFixedOverrideList
        Inherits List(Of ForecastingAdjustmentFixedOverride)

    End Class

End Namespace
