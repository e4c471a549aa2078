Namespace Global.Brinofen.BusinessObjects.Projections

    ''' <summary>
    ''' A list of ForecastingIntroduceItem with only the implicit parameterless constructor.
    ''' </summary>
    Public Class ForecastingIntroduceItemList
        Inherits List(Of ForecastingIntroduceItem)

    End Class

End Namespace
