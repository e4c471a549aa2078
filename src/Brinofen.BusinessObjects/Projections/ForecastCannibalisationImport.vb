Namespace Global.Brinofen.BusinessObjects.Projections

    Public Class ForecastCannibalisationImport

    End Class

End Namespace
