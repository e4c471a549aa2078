Namespace Global.Brinofen.Forecasting.BusinessObjects

    Public Class ForecastFilterFunction

        Public Shared Property Average As String
        Public Property HasValue As Boolean
        Public Property Value As Decimal

    End Class

End Namespace
