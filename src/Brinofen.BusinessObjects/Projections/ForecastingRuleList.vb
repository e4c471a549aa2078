Namespace Global.Brinofen.BusinessObjects.Projections

    ''' <summary>
    ''' A list of ForecastingRule with only the implicit parameterless constructor.
    ''' </summary>
    Public Class ForecastingRuleList
        Inherits List(Of ForecastingRule)

    End Class

End Namespace
