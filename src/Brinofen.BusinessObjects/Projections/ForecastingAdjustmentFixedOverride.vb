Namespace Global.Brinofen.BusinessObjects.Projections

    Public Class ForecastingAdjustmentFixedOverride

        Public Property [Date] As DateTime
        Public Property AmountOverride As String
        Public Property EntityID As Long

    End Class

End Namespace
