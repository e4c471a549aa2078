Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one entity-item import row, mostly as text; each code read from the row, such as
    ''' StoreNumber or Zone, has a matching ID property that the constructor leaves empty.
    ''' </summary>
    Public Class EntityItemImport
        Inherits ImportRecordBase

        Public Property StoreNumber As String
        Public Property EntityID As Long?
        Public Property Zone As String
        Public Property ZoneID As Integer?
        Public Property ItemCode As String
        Public Property ItemID As Long?
        ''' <summary>
        ''' InventoryUnit is not among the keys the constructor reads, so it starts as Nothing.
        ''' </summary>
        Public Property InventoryUnit As String
        Public Property OrderCategory As String
        Public Property OrderCategoryID As Long?
        ''' <summary>
        ''' The outer, inner and unit 4 stock-take units each arrive as a text code with a nullable
        ''' Short ID beside it, matching the Short IDs on EntityItem.
        ''' </summary>
        Public Property StockTakeOuter As String
        Public Property StockTakeOuterID As Short?
        Public Property StockTakeInner As String
        Public Property StockTakeInnerID As Short?
        Public Property StockTakeUnit4 As String
        Public Property StockTakeUnit4ID As Short?
        Public Property ReportingUnit As String
        Public Property ReportingUnitID As Short?
        Public Property ForecastSimilarToItemCode As String
        Public Property ForecastSimilarToItemID As Long?
        ''' <summary>
        ''' Not read from the row; it stays False until something assigns it.
        ''' </summary>
        Public Property ForecastSimilarToItemCodeActive As Boolean
        Public Property DefaultVendorCode As String
        Public Property DefaultVendorID As Long?
        ''' <summary>
        ''' Read as plain DateTime, whereas EntityItem.DiscontinueDate is DateTime?, so this record
        ''' always carries some date.
        ''' </summary>
        Public Property DiscontinueDate As DateTime
        Public Property ReceiveUnit As String
        Public Property ReceiveUnitID As Short?
        Public Property YieldCorrectionFactor As Decimal
        Public Property Status As String
        ''' <summary>
        ''' The only nullable number read from the row; YieldCorrectionFactor, UptQuantity and
        ''' DefaultCost are plain Decimal.
        ''' </summary>
        Public Property InventoryUnitCost As Decimal?
        Public Property UptQuantity As Decimal
        Public Property DefaultCost As Decimal
        ''' <summary>
        ''' These yes/no settings, the count-frequency columns and Sampling keep the raw text from
        ''' the row, while EntityItem holds settings such as Transferable, Waste and
        ''' PerformStockCount as Boolean.
        ''' </summary>
        Public Property Transferable As String
        Public Property Waste As String
        Public Property EasyOrderItem As String
        Public Property PerformStockCount As String
        Public Property CountFrequencySpot As String
        Public Property CountFrequencyDaily As String
        Public Property CountFrequencyWeekly As String
        Public Property CountFrequencyPeriod As String
        Public Property CountFrequencyMonthly As String
        Public Property UseDefaultCountFrequencySpot As String
        Public Property UseDefaultCountFrequencyDaily As String
        Public Property UseDefaultCountFrequencyWeekly As String
        Public Property UseDefaultCountFrequencyPeriod As String
        Public Property UseDefaultCountFrequencyMonthly As String
        ''' <summary>
        ''' Whole numbers here, while EntityItem keeps MinLevel_qty, MaxLevel_qty and
        ''' ReorderLevel_qty as Double.
        ''' </summary>
        Public Property MinLevel As Integer
        Public Property MaxLevel As Integer
        Public Property ReorderLevel As Integer
        Public Property IntroductionDate As DateTime
        Public Property SafetyStockValue As Decimal
        Public Property SafetyStockType As String
        ''' <summary>
        ''' Not read from the row; the constructor leaves it at its default.
        ''' </summary>
        Public Property DatabaseRecordAction As DatabaseActionResultType
        Public Property Sampling As String
        ''' <summary>
        ''' Passes the row to the base class first, then reads each field by key through Field; none
        ''' of the ID properties, InventoryUnit, ForecastSimilarToItemCodeActive or
        ''' DatabaseRecordAction are filled here.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            StoreNumber = Field(Of String)("StoreNumber")
            Zone = Field(Of String)("Zone")
            ItemCode = Field(Of String)("ItemCode")
            OrderCategory = Field(Of String)("OrderCategory")
            StockTakeOuter = Field(Of String)("StockTakeOuter")
            StockTakeInner = Field(Of String)("StockTakeInner")
            StockTakeUnit4 = Field(Of String)("StockTakeUnit4")
            ReportingUnit = Field(Of String)("ReportingUnit")
            ForecastSimilarToItemCode = Field(Of String)("ForecastSimilarToItemCode")
            DefaultVendorCode = Field(Of String)("DefaultVendorCode")
            DiscontinueDate = Field(Of DateTime)("DiscontinueDate")
            ReceiveUnit = Field(Of String)("ReceiveUnit")
            YieldCorrectionFactor = Field(Of Decimal)("YieldCorrectionFactor")
            Status = Field(Of String)("Status")
            InventoryUnitCost = Field(Of Decimal?)("InventoryUnitCost")
            UptQuantity = Field(Of Decimal)("UptQuantity")
            DefaultCost = Field(Of Decimal)("DefaultCost")
            Transferable = Field(Of String)("Transferable")
            Waste = Field(Of String)("Waste")
            EasyOrderItem = Field(Of String)("EasyOrderItem")
            PerformStockCount = Field(Of String)("PerformStockCount")
            CountFrequencySpot = Field(Of String)("CountFrequencySpot")
            CountFrequencyDaily = Field(Of String)("CountFrequencyDaily")
            CountFrequencyWeekly = Field(Of String)("CountFrequencyWeekly")
            CountFrequencyPeriod = Field(Of String)("CountFrequencyPeriod")
            CountFrequencyMonthly = Field(Of String)("CountFrequencyMonthly")
            UseDefaultCountFrequencySpot = Field(Of String)("UseDefaultCountFrequencySpot")
            UseDefaultCountFrequencyDaily = Field(Of String)("UseDefaultCountFrequencyDaily")
            UseDefaultCountFrequencyWeekly = Field(Of String)("UseDefaultCountFrequencyWeekly")
            UseDefaultCountFrequencyPeriod = Field(Of String)("UseDefaultCountFrequencyPeriod")
            UseDefaultCountFrequencyMonthly = Field(Of String)("UseDefaultCountFrequencyMonthly")
            MinLevel = Field(Of Integer)("MinLevel")
            MaxLevel = Field(Of Integer)("MaxLevel")
            ReorderLevel = Field(Of Integer)("ReorderLevel")
            IntroductionDate = Field(Of DateTime)("IntroductionDate")
            SafetyStockValue = Field(Of Decimal)("SafetyStockValue")
            SafetyStockType = Field(Of String)("SafetyStockType")
            Sampling = Field(Of String)("Sampling")
        End Sub

    End Class

End Namespace
