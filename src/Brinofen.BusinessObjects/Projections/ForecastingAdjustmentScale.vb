Namespace Global.Brinofen.BusinessObjects.Projections

    <Serializable()>
    Public Class ForecastingAdjustmentScale

        Public Property Reason As String
        Public Property Scale As Double
        Public Property Name As String
        Public Property CreatedByEntityID As Long
        Public Property AboveStore As String
        Public Property StartDateTime As DateTime
        Public Property EndDateTime As DateTime
        Public Property EntityID As Long
        Public Property EntityIds As List(Of Long)

    End Class

End Namespace
