Namespace Global.Brinofen.BusinessObjects

    Public Class ForecastingIntroduceItem

    End Class

End Namespace
