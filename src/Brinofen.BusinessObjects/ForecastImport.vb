Namespace Global.Brinofen.BusinessObjects

    Public Class ForecastImport

    End Class

End Namespace
