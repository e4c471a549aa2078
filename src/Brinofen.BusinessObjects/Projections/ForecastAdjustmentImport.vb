Namespace Global.Brinofen.BusinessObjects.Projections

    Public Class ForecastAdjustmentImport
        Inherits ImportRecordBase

        Public Property [Date] As DateTime
        Public Property Reason As String
        Public Property Scale As String
        Public Property Name As String
        Public Property CreatedByEntityID As Long
        Public Property AboveStore As String
        Public Property StartDateTime As DateTime
        Public Property EndDateTime As DateTime
        Public Property EntityID As Long
        Public Property EntityIds As String
        Public Property AdjustmentReason As String
        Public Property ActualAdjustmentPercentage As Decimal
        Public Property AdjustmentName As String
        Public Property BaseEntityID As Long
        Public Property ActualAdjustmentStartDate As DateTime
        Public Property ActualAdjustmentEndDate As DateTime
        Public Property PromotionSalesItemID As Long
        Public Property ReverseOut As String
        Public Property LimitedTimeOffer As String
        Public Property PromotionMirrorItemID As Long
        Public Property ActualMirrorStartDate As DateTime
        Public Property ActualMirrorEndDate As DateTime
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            [Date] = Field(Of DateTime)("Date")
            AdjustmentReason = Field(Of String)("AdjustmentReason")
            ActualAdjustmentPercentage = Field(Of Decimal)("ActualAdjustmentPercentage")
            AdjustmentName = Field(Of String)("AdjustmentName")
            BaseEntityID = Field(Of Long)("BaseEntityID")
            ActualAdjustmentStartDate = Field(Of DateTime)("ActualAdjustmentStartDate")
            ActualAdjustmentEndDate = Field(Of DateTime)("ActualAdjustmentEndDate")
            PromotionSalesItemID = Field(Of Long)("PromotionSalesItemID")
            PromotionMirrorItemID = Field(Of Long)("PromotionMirrorItemID")
            ActualMirrorStartDate = Field(Of DateTime)("ActualMirrorStartDate")
            ActualMirrorEndDate = Field(Of DateTime)("ActualMirrorEndDate")
        End Sub

    End Class

End Namespace
