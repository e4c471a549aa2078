Namespace Global.Brinofen.BusinessObjects

    Public Class ForecastManagerEditOverwritten

    End Class

End Namespace
