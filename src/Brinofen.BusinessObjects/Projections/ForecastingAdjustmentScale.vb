Namespace Global.Brinofen.BusinessObjects.Projections

    Public Class ForecastingAdjustmentScale

    End Class

End Namespace
