Namespace Global.Brinofen.BusinessObjects

    Public Class ForecastAPIRejected

    End Class

End Namespace
