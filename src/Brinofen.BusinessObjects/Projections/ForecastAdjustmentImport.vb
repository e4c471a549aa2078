Namespace Global.Brinofen.BusinessObjects.Projections

    ''' <summary>
    ''' One imported forecast adjustment row. The constructor reads only some properties from the
    ''' field values: Reason, Scale, Name, CreatedByEntityID, StartDateTime, EndDateTime, EntityID,
    ''' EntityIds and ZoneID are not set there and keep their defaults until assigned.
    ''' </summary>
    Public Class ForecastAdjustmentImport
        Inherits ImportRecordBase

        ''' <summary>
        ''' Date is bracketed because Date is a Visual Basic keyword.
        ''' </summary>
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
        ''' <summary>
        ''' The Actual... properties and the nullable ...ID properties are typed values read from
        ''' their own fields. The text properties below (AdjustmentPercentage, AdjustmentStartDate,
        ''' MirrorStartDate and the others) are separate fields read as strings; they are neither
        ''' converted from nor into these typed values.
        ''' </summary>
        Public Property ActualAdjustmentPercentage As Decimal?
        Public Property AdjustmentName As String
        Public Property BaseEntityID As Long?
        Public Property ActualAdjustmentStartDate As DateTime?
        Public Property ActualAdjustmentEndDate As DateTime?
        Public Property PromotionSalesItemID As Long?
        Public Property ReverseOut As String
        Public Property LimitedTimeOffer As String
        Public Property PromotionMirrorItemID As Long?
        Public Property ActualMirrorStartDate As DateTime?
        Public Property ActualMirrorEndDate As DateTime?
        Public Property AdjustmentType As String
        Public Property Zone As String
        Public Property AdjustmentStartDate As String
        Public Property AdjustmentEndDate As String
        Public Property AdjustmentPercentage As String
        Public Property PromotionSalesItem As String
        Public Property PromotionMirrorItem As String
        Public Property MirrorStartDate As String
        Public Property MirrorEndDate As String
        Public Property BaseStoreNumber As String
        Public Property ZoneID As Long?
        Public Sub New(ByVal values As IDictionary)
            ' The base constructor runs first, as the language requires, and receives the values
            ' that the Field(Of T) calls below read by field name.
            MyBase.New(values)
            ' Date is read as a non-nullable DateTime, while the Actual... dates below use
            ' DateTime? and so can hold no value.
            [Date] = Field(Of DateTime)("Date")
            AboveStore = Field(Of String)("AboveStore")
            AdjustmentReason = Field(Of String)("AdjustmentReason")
            ActualAdjustmentPercentage = Field(Of Decimal?)("ActualAdjustmentPercentage")
            AdjustmentName = Field(Of String)("AdjustmentName")
            BaseEntityID = Field(Of Long?)("BaseEntityID")
            ActualAdjustmentStartDate = Field(Of DateTime?)("ActualAdjustmentStartDate")
            ActualAdjustmentEndDate = Field(Of DateTime?)("ActualAdjustmentEndDate")
            PromotionSalesItemID = Field(Of Long?)("PromotionSalesItemID")
            ReverseOut = Field(Of String)("ReverseOut")
            LimitedTimeOffer = Field(Of String)("LimitedTimeOffer")
            PromotionMirrorItemID = Field(Of Long?)("PromotionMirrorItemID")
            ActualMirrorStartDate = Field(Of DateTime?)("ActualMirrorStartDate")
            ActualMirrorEndDate = Field(Of DateTime?)("ActualMirrorEndDate")
            AdjustmentType = Field(Of String)("AdjustmentType")
            Zone = Field(Of String)("Zone")
            AdjustmentStartDate = Field(Of String)("AdjustmentStartDate")
            AdjustmentEndDate = Field(Of String)("AdjustmentEndDate")
            AdjustmentPercentage = Field(Of String)("AdjustmentPercentage")
            PromotionSalesItem = Field(Of String)("PromotionSalesItem")
            PromotionMirrorItem = Field(Of String)("PromotionMirrorItem")
            MirrorStartDate = Field(Of String)("MirrorStartDate")
            MirrorEndDate = Field(Of String)("MirrorEndDate")
            BaseStoreNumber = Field(Of String)("BaseStoreNumber")
        End Sub

    End Class

End Namespace
