Namespace Global.Brinofen.Forecasting.BusinessObjects

    Public Class Forecast

    End Class

End Namespace
