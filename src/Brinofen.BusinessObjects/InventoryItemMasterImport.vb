Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' An inventory item master record whose constructor reads only text, decimal and integer
    ''' source fields; every ID, existence flag and Update setting is left at its default.
    ''' </summary>
    Public Class InventoryItemMasterImport
        Inherits ImportRecordBase

        Public Property ItemCode As String
        Public Property Description As String
        Public Property ItemType As String
        Public Property BomType As String
        ''' <summary>
        ''' GroupID is a plain Long, unlike the nullable IDs below it, so an unset group is 0 rather
        ''' than Nothing.
        ''' </summary>
        Public Property GroupID As Long
        ''' <summary>
        ''' The nullable IDs such as SubGroupID, ItemClassID and StockTakeGroupID are not read by
        ''' the constructor and start as Nothing.
        ''' </summary>
        Public Property SubGroupID As Long?
        Public Property ItemClassID As Long?
        Public Property AccountClass As String
        Public Property OrderClassID As Long?
        Public Property OrderCategoryID As Long?
        Public Property SalesCategoryID As Long?
        Public Property RoyaltyGroupID As Long?
        Public Property StockTakeGroupID As Long?
        Public Property BarCode As String
        ''' <summary>
        ''' Yes/no style settings such as MultiOrderItem, Taxable and the CountFrequency fields are
        ''' kept as raw strings, so Field's TRUE/Y/1 Boolean parsing is not applied to them.
        ''' </summary>
        Public Property MultiOrderItem As String
        Public Property EasyOrderItem As String
        Public Property InventoryUnit As String
        Public Property PurchaseUnit As String
        Public Property StockTakeOuter As String
        Public Property StockTakeInner As String
        Public Property StockTakeUnit4 As String
        Public Property Taxable As String
        Public Property PerformStockCount As String
        Public Property OuterBarcode As String
        ''' <summary>
        ''' Read with Field(Of Decimal): "5" gives 5, a blank gives 0, and "five" gives 0 plus the
        ''' error "LowVariance 'five' is not a valid Decimal".
        ''' </summary>
        Public Property LowVariance As Decimal
        Public Property HighVariance As Decimal
        Public Property AutoDepleteByUPT As String
        Public Property CountFrequencySpot As String
        Public Property CountFrequencyDaily As String
        Public Property CountFrequencyWeekly As String
        Public Property CountFrequencyPeriod As String
        Public Property CountFrequencyMonthly As String
        Public Property PerformForecast As String
        Public Property BrandMake As String
        Public Property Flavour As String
        Public Property Size As String
        Public Property BOMQty As Decimal
        ''' <summary>
        ''' Converted to Int32, so "3.7" fails with a FormatException and "99999999999" with an
        ''' OverflowException; each gives 0 and a validation error.
        ''' </summary>
        Public Property ExpiryTimeDays As Integer
        Public Property ExpiryTimeHours As Decimal
        Public Property BrandID As Long?
        Public Property IsSuggestedItem As String
        Public Property Status As String
        ''' <summary>
        ''' Not read from the source, so it is False unless set after construction.
        ''' </summary>
        Public Property InsertMissingProductCostClassifications As Boolean
        Public Property ProductCostClassificationDescription As String
        Public Property InventoryUnitSame As Boolean
        Public Property ItemID As Long?
        ''' <summary>
        ''' The names from Group through StockTakeGroup are read from the source, but their matching
        ''' ID properties are not filled in by this class.
        ''' </summary>
        Public Property Group As String
        Public Property SubGroup As String
        Public Property ItemClass As String
        Public Property OrderClass As String
        Public Property OrderCategory As String
        Public Property SalesCategory As String
        Public Property RoyaltyGroup As String
        Public Property StockTakeGroup As String
        ''' <summary>
        ''' None of the Exist flags is set here, so each starts False.
        ''' </summary>
        Public Property InventoryUnitExist As Boolean
        Public Property PurchaseUnitExist As Boolean
        Public Property StockTakeOuterExist As Boolean
        Public Property StockTakeInnerExist As Boolean
        Public Property StockTakeUnit4Exist As Boolean
        Public Property ReportingUnit As String
        ''' <summary>
        ''' Left Nothing by the constructor even when ReportingUnit has a value.
        ''' </summary>
        Public Property ReportingUnitID As Short?
        ''' <summary>
        ''' Not set by the constructor, so it stays False.
        ''' </summary>
        Public Property StockTakeOuterDiffenentToInventoryUnit As Boolean
        Public Property StockTakeUnit4DiffenentToInventoryUnit As Boolean
        Public Property VendorCode As String
        ''' <summary>
        ''' Only VendorCode is read, so VendorID stays 0.
        ''' </summary>
        Public Property VendorID As Long
        Public Property Brand As String
        Public Property LinkedToSalesItem As Boolean
        ''' <summary>
        ''' None of the UpdateEntityItem properties is read: the strings stay Nothing and the
        ''' numbers 0.
        ''' </summary>
        Public Property UpdateEntityItemStatus As String
        Public Property UpdateEntityItemPerformStockTake As String
        Public Property UpdateEntityItemPerformStockTakeExcludeCountType As String
        Public Property UpdateEntityItemDisableInventoryUnitCount As Integer
        Public Property UpdateEntityItemDisableInnerUnitCount As Integer
        Public Property UpdateEntityItemDisableOuterUnitCount As Integer
        Public Property UpdateMissingReportingUnitToInventoryUnit As String
        Public Property UpdateEntityItemDisableUnit4Count As Integer
        Public Property UpdateEntityItemStocktakeUnit4ID As Long
        Public Property UpdateEntityItemWaste As String
        Public Property DefaultCost As Decimal
        Public Property Transferable As String
        Public Property Waste As String
        Public Property DisableInventoryUnitCount As String
        Public Property DisableInnerUnitCount As String
        Public Property DisableOuterUnitCount As String
        Public Property DisableUnit4Count As String
        Public Property Sampling As String
        Public Property UPTAutoCalc As String
        Public Property SafetyStockAutoCalc As String
        ''' <summary>
        ''' Field uses the dictionary stored by MyBase.New, which must be the first statement; a
        ''' field that fails to convert adds its own error while the rest still load.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ' A numeric source value such as 1234 is converted to "1234", and a whitespace-only
            ' code becomes Nothing, not an empty string.
            ItemCode = Field(Of String)("ItemCode")
            Description = Field(Of String)("Description")
            ItemType = Field(Of String)("ItemType")
            BomType = Field(Of String)("BomType")
            AccountClass = Field(Of String)("AccountClass")
            BarCode = Field(Of String)("BarCode")
            MultiOrderItem = Field(Of String)("MultiOrderItem")
            EasyOrderItem = Field(Of String)("EasyOrderItem")
            InventoryUnit = Field(Of String)("InventoryUnit")
            PurchaseUnit = Field(Of String)("PurchaseUnit")
            StockTakeOuter = Field(Of String)("StockTakeOuter")
            StockTakeInner = Field(Of String)("StockTakeInner")
            StockTakeUnit4 = Field(Of String)("StockTakeUnit4")
            Taxable = Field(Of String)("Taxable")
            PerformStockCount = Field(Of String)("PerformStockCount")
            OuterBarcode = Field(Of String)("OuterBarcode")
            LowVariance = Field(Of Decimal)("LowVariance")
            HighVariance = Field(Of Decimal)("HighVariance")
            AutoDepleteByUPT = Field(Of String)("AutoDepleteByUPT")
            CountFrequencySpot = Field(Of String)("CountFrequencySpot")
            CountFrequencyDaily = Field(Of String)("CountFrequencyDaily")
            CountFrequencyWeekly = Field(Of String)("CountFrequencyWeekly")
            CountFrequencyPeriod = Field(Of String)("CountFrequencyPeriod")
            CountFrequencyMonthly = Field(Of String)("CountFrequencyMonthly")
            PerformForecast = Field(Of String)("PerformForecast")
            BrandMake = Field(Of String)("BrandMake")
            Flavour = Field(Of String)("Flavour")
            Size = Field(Of String)("Size")
            ' Converted with the current culture, so under en-US "2.5" gives 2.5 and a blank gives
            ' 0.
            BOMQty = Field(Of Decimal)("BOMQty")
            ' A value already held as an Integer is returned directly without conversion.
            ExpiryTimeDays = Field(Of Integer)("ExpiryTimeDays")
            ExpiryTimeHours = Field(Of Decimal)("ExpiryTimeHours")
            IsSuggestedItem = Field(Of String)("IsSuggestedItem")
            Status = Field(Of String)("Status")
            ProductCostClassificationDescription = Field(Of String)("ProductCostClassificationDescription")
            ' The source field is named Group, matching the property.
            Group = Field(Of String)("Group")
            SubGroup = Field(Of String)("SubGroup")
            ItemClass = Field(Of String)("ItemClass")
            OrderClass = Field(Of String)("OrderClass")
            OrderCategory = Field(Of String)("OrderCategory")
            SalesCategory = Field(Of String)("SalesCategory")
            RoyaltyGroup = Field(Of String)("RoyaltyGroup")
            StockTakeGroup = Field(Of String)("StockTakeGroup")
            ' Only the unit's name is read; ReportingUnitID stays Nothing.
            ReportingUnit = Field(Of String)("ReportingUnit")
            VendorCode = Field(Of String)("VendorCode")
            Brand = Field(Of String)("Brand")
            ' A missing cost gives 0, which cannot be told apart from an actual cost of 0.
            DefaultCost = Field(Of Decimal)("DefaultCost")
            Transferable = Field(Of String)("Transferable")
            Waste = Field(Of String)("Waste")
            DisableInventoryUnitCount = Field(Of String)("DisableInventoryUnitCount")
            DisableInnerUnitCount = Field(Of String)("DisableInnerUnitCount")
            DisableOuterUnitCount = Field(Of String)("DisableOuterUnitCount")
            DisableUnit4Count = Field(Of String)("DisableUnit4Count")
            Sampling = Field(Of String)("Sampling")
            UPTAutoCalc = Field(Of String)("UPTAutoCalc")
            ' The last field read; every property not assigned above keeps its default.
            SafetyStockAutoCalc = Field(Of String)("SafetyStockAutoCalc")
        End Sub

    End Class

End Namespace
