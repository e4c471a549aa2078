Namespace Global.Brinofen.BusinessObjects.Projections

    Public Class ForecastingIntroduceItemImpact

    End Class

End Namespace
