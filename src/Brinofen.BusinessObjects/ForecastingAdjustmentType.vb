Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A special event's scaling of a store's forecast over a time range.</summary>
    Public Class ForecastingAdjustmentType

        Public Property EntityID As Long
        Public Property StartDateTime As DateTime
        Public Property EndDateTime As DateTime
        Public Property Scale As Double

    End Class

End Namespace
