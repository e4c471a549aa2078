Namespace Global.Brinofen.BusinessObjects

    Public Class ForecastWithVersion

    End Class

End Namespace
