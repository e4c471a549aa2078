Namespace Global.Brinofen.BusinessObjects

    Public Class ForecastingIntroduceItem

        Public Property Name As String
        Public Property SalesItemID As Long
        Public Property IntroduceDateStart As DateTime
        Public Property IntroduceDateEnd As DateTime
        Public Property Scale As Double
        Public Property CreatedByEntityID As Long
        Public Property ReverseOut As String
        Public Property LimitedTimeOffer As String
        Public Property AboveStore As String
        Public Property CopySalesItemID As Long
        Public Property CopyDateStart As DateTime
        Public Property CopyDateEnd As DateTime
        Public Property EntityID As Long
        Public Property EntityIDs As List(Of Long)

    End Class

End Namespace
