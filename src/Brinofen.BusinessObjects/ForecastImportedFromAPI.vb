Namespace Global.Brinofen.BusinessObjects

    Public Class ForecastImportedFromAPI

    End Class

End Namespace
