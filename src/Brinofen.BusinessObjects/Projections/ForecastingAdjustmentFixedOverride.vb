Namespace Global.Brinofen.BusinessObjects.Projections

    Public Class ForecastingAdjustmentFixedOverride

        Public Property [Date] As DateTime
        Public Property AmountOverride As String

    End Class

End Namespace
