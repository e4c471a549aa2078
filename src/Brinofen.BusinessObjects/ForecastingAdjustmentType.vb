Namespace Global.Brinofen.BusinessObjects

    Public Class ForecastingAdjustmentType

        Public Property EntityID As Long
        Public Property StartDateTime As DateTime
        Public Property EndDateTime As DateTime
        Public Property Scale As Double

    End Class

End Namespace
