Namespace Global.Brinofen.BusinessObjects.Projections

    Public Class ForecastAdjustmentImport

    End Class

End Namespace
