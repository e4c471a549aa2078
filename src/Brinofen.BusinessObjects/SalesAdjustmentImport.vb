Namespace Global.Brinofen.BusinessObjects

    Public Class SalesAdjustmentImport
        Inherits ImportRecordBase

        ''' <summary>
        ''' A String, so any leading zeros in the source text are kept.
        ''' </summary>
        Public Property StoreNumber As String
        ''' <summary>
        ''' Not filled by the constructor: EntityID, FiscalYear, PeriodNo, StartDate, EndDate,
        ''' AdjustmentDateTime, ServiceTypeID, AdjustmentReasonID and UserName keep their defaults
        ''' after construction.
        ''' </summary>
        Public Property EntityID As Long
        Public Property BusinessDay As DateTime
        Public Property FiscalYear As Integer
        Public Property PeriodNo As Integer
        Public Property StartDate As DateTime
        Public Property EndDate As DateTime
        Public Property DaySegment As String
        Public Property AdjustmentDateTime As DateTime
        Public Property ServiceType As String
        Public Property ServiceTypeID As Long
        Public Property AdjustmentReason As String
        Public Property AdjustmentReasonID As Long
        Public Property UserName As String
        Public Property GrossSales As Decimal
        Public Property Tax As Decimal
        Public Property Discounts As Decimal
        Public Property TransactionCount As Integer

        ''' <summary>
        ''' MyBase.New must be the first statement, so the base receives the values before any Field
        ''' call here.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            StoreNumber = Field(Of String)("StoreNumber")
            BusinessDay = Field(Of DateTime)("BusinessDay")
            DaySegment = Field(Of String)("DaySegment")
            ServiceType = Field(Of String)("ServiceType")
            AdjustmentReason = Field(Of String)("AdjustmentReason")
            ' GrossSales, Tax and Discounts are read as separate Decimal values; no net figure is
            ' computed here.
            GrossSales = Field(Of Decimal)("GrossSales")
            Tax = Field(Of Decimal)("Tax")
            Discounts = Field(Of Decimal)("Discounts")
            TransactionCount = Field(Of Integer)("TransactionCount")
        End Sub

    End Class

End Namespace
