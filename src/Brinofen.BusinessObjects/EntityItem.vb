Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An item's settings at an entity: its units, levels, safety stock, counting and ordering settings.</summary>
    Public Class EntityItem
        Inherits UOMConvertibleBase

        Public Enum EntityItemSafetyStock
            NumberOfUnits = 0
        End Enum

        Public Property DistributorID As Long
        Public Property InventoryUnit As String
        Public Property UPTQty As Double
        Public Property SafetyStockAutoCalc As Boolean
        Public Property ItemID As Long
        Public Property PurchaseUnit As String
        Public Property StockTakeUnit1 As String
        Public Property StocktakeUnit1ID As Short?
        Public Property ReportingUnit As String
        Public Property ReportingUnitID As Short?
        Public Property SafetyStockNumber As Decimal
        Public Property SafetyStockUnit As Integer
        Public Property StocktakeUnit2ID As Short
        Public Property InUse As Boolean
        Public Property EntityID As Long
        Public Property PerformStockCount As Boolean
        Public Property CountTypeDefault As Long
        Public Property CountTypeSpecific As Long
        Public Property DisableCountStkInvUnit As Boolean?
        Public Property DisableCountStkUnit2 As Boolean?
        Public Property DisableCountStkUnit1 As Boolean?
        Public Property DisableCountStkUnit4 As Boolean?
        Public Property Waste As Boolean
        Public Property StocktakeUnit4ID As Short
        Public Property NewItemForCountLocation As Boolean
        Public Property YieldCorrectionFactor As Decimal
        Public Property InventoryUnitCost As Decimal
        Public Property AverageCost As Decimal
        Public Property UPTAutoCalc As Boolean
        Public Property UPTImported As Boolean
        Public Property StandardCost As Decimal
        Public Property OrderCategoryID As Long
        Public Property Transferable As Boolean
        Public Property EasyOrderFlag As Boolean
        Public Property MinLevel_qty As Double
        Public Property MaxLevel_qty As Double
        Public Property ReorderLevel_qty As Double
        Public Property ForecastSimilarItemID As Long
        Public Property IntroductionDate As DateTime
        Public Property DiscontinueDate As DateTime?
        Public Property LastVendor As Long
        Public Property ReceiveUnitID As Short
        Public Property CanSample As Boolean
        Public Property TaxCodeID As Long
        Public Property AutoOrderTypeID As Long
        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow)
            DistributorID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "DistributorID", Nothing)
            InventoryUnit = MxDataUtility.TryGetValueFromRow(Of String)(row, "InventoryUnit", Nothing)
            DisplayUnit = MxDataUtility.TryGetValueFromRow(Of String)(row, "DisplayUnit", Nothing)
            UPTQty = MxDataUtility.TryGetValueFromRow(Of Double)(row, "UPTQty", Nothing)
            SafetyStockAutoCalc = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "SafetyStockAutoCalc", Nothing)
            ItemID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "ItemID", Nothing)
            UnitsToDisplay = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "UnitsToDisplay", Nothing)
            PurchaseUnit = MxDataUtility.TryGetValueFromRow(Of String)(row, "PurchaseUnit", Nothing)
            StockTakeUnit1 = MxDataUtility.TryGetValueFromRow(Of String)(row, "StockTakeUnit1", Nothing)
            StocktakeUnit1ID = MxDataUtility.TryGetValueFromRow(Of Short?)(row, "StocktakeUnit1ID", Nothing)
            ReportingUnit = MxDataUtility.TryGetValueFromRow(Of String)(row, "ReportingUnit", Nothing)
            ReportingUnitID = MxDataUtility.TryGetValueFromRow(Of Short?)(row, "ReportingUnitID", Nothing)
            SafetyStockNumber = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "SafetyStockNumber", Nothing)
            SafetyStockUnit = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "SafetyStockUnit", Nothing)
            StocktakeUnit2ID = MxDataUtility.TryGetValueFromRow(Of Short)(row, "StocktakeUnit2ID", Nothing)
            InUse = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "InUse", Nothing)
            EntityID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "EntityID", Nothing)
            PerformStockCount = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "PerformStockCount", Nothing)
            CountTypeDefault = MxDataUtility.TryGetValueFromRow(Of Long)(row, "CountTypeDefault", Nothing)
            CountTypeSpecific = MxDataUtility.TryGetValueFromRow(Of Long)(row, "CountTypeSpecific", Nothing)
            DisableCountStkInvUnit = MxDataUtility.TryGetValueFromRow(Of Boolean?)(row, "DisableCountStkInvUnit", Nothing)
            DisableCountStkUnit2 = MxDataUtility.TryGetValueFromRow(Of Boolean?)(row, "DisableCountStkUnit2", Nothing)
            DisableCountStkUnit1 = MxDataUtility.TryGetValueFromRow(Of Boolean?)(row, "DisableCountStkUnit1", Nothing)
            DisableCountStkUnit4 = MxDataUtility.TryGetValueFromRow(Of Boolean?)(row, "DisableCountStkUnit4", Nothing)
            Waste = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "Waste", Nothing)
            StocktakeUnit4ID = MxDataUtility.TryGetValueFromRow(Of Short)(row, "StocktakeUnit4ID", Nothing)
            NewItemForCountLocation = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "NewItemForCountLocation", Nothing)
            YieldCorrectionFactor = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "YieldCorrectionFactor", Nothing)
            InventoryUnitCost = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "InventoryUnitCost", Nothing)
            AverageCost = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "AverageCost", Nothing)
            UPTAutoCalc = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "UPTAutoCalc", Nothing)
            UPTImported = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "UPTImported", Nothing)
            StandardCost = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "StandardCost", Nothing)
            OrderCategoryID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "OrderCategoryID", Nothing)
            Transferable = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "Transferable", Nothing)
            EasyOrderFlag = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "EasyOrderFlag", Nothing)
            MinLevel_qty = MxDataUtility.TryGetValueFromRow(Of Double)(row, "MinLevel_qty", Nothing)
            MaxLevel_qty = MxDataUtility.TryGetValueFromRow(Of Double)(row, "MaxLevel_qty", Nothing)
            ReorderLevel_qty = MxDataUtility.TryGetValueFromRow(Of Double)(row, "ReorderLevel_qty", Nothing)
            ForecastSimilarItemID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "ForecastSimilarItemID", Nothing)
            IntroductionDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "IntroductionDate", Nothing)
            DiscontinueDate = MxDataUtility.TryGetValueFromRow(Of DateTime?)(row, "DiscontinueDate", Nothing)
            LastVendor = MxDataUtility.TryGetValueFromRow(Of Long)(row, "LastVendor", Nothing)
            ReceiveUnitID = MxDataUtility.TryGetValueFromRow(Of Short)(row, "ReceiveUnitID", Nothing)
            CanSample = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "CanSample", Nothing)
            TaxCodeID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "TaxCodeID", Nothing)
            AutoOrderTypeID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "AutoOrderTypeID", Nothing)
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            DistributorID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "DistributorID", Nothing)
            InventoryUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "InventoryUnit", Nothing)
            DisplayUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "DisplayUnit", Nothing)
            UPTQty = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "UPTQty", Nothing)
            SafetyStockAutoCalc = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "SafetyStockAutoCalc", Nothing)
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemID", Nothing)
            UnitsToDisplay = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "UnitsToDisplay", Nothing)
            PurchaseUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PurchaseUnit", Nothing)
            StockTakeUnit1 = MxDataUtility.TryGetValueFromReader(Of String)(reader, "StockTakeUnit1", Nothing)
            StocktakeUnit1ID = MxDataUtility.TryGetValueFromReader(Of Short?)(reader, "StocktakeUnit1ID", Nothing)
            ReportingUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ReportingUnit", Nothing)
            ReportingUnitID = MxDataUtility.TryGetValueFromReader(Of Short?)(reader, "ReportingUnitID", Nothing)
            SafetyStockNumber = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "SafetyStockNumber", Nothing)
            SafetyStockUnit = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "SafetyStockUnit", Nothing)
            StocktakeUnit2ID = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "StocktakeUnit2ID", Nothing)
            InUse = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "InUse", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            PerformStockCount = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "PerformStockCount", Nothing)
            CountTypeDefault = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "CountTypeDefault", Nothing)
            CountTypeSpecific = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "CountTypeSpecific", Nothing)
            DisableCountStkInvUnit = MxDataUtility.TryGetValueFromReader(Of Boolean?)(reader, "DisableCountStkInvUnit", Nothing)
            DisableCountStkUnit2 = MxDataUtility.TryGetValueFromReader(Of Boolean?)(reader, "DisableCountStkUnit2", Nothing)
            DisableCountStkUnit1 = MxDataUtility.TryGetValueFromReader(Of Boolean?)(reader, "DisableCountStkUnit1", Nothing)
            DisableCountStkUnit4 = MxDataUtility.TryGetValueFromReader(Of Boolean?)(reader, "DisableCountStkUnit4", Nothing)
            Waste = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "Waste", Nothing)
            StocktakeUnit4ID = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "StocktakeUnit4ID", Nothing)
            NewItemForCountLocation = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "NewItemForCountLocation", Nothing)
            YieldCorrectionFactor = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "YieldCorrectionFactor", Nothing)
            InventoryUnitCost = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "InventoryUnitCost", Nothing)
            AverageCost = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "AverageCost", Nothing)
            UPTAutoCalc = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "UPTAutoCalc", Nothing)
            UPTImported = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "UPTImported", Nothing)
            StandardCost = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "StandardCost", Nothing)
            OrderCategoryID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "OrderCategoryID", Nothing)
            Transferable = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "Transferable", Nothing)
            EasyOrderFlag = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "EasyOrderFlag", Nothing)
            MinLevel_qty = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "MinLevel_qty", Nothing)
            MaxLevel_qty = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "MaxLevel_qty", Nothing)
            ReorderLevel_qty = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "ReorderLevel_qty", Nothing)
            ForecastSimilarItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ForecastSimilarItemID", Nothing)
            IntroductionDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "IntroductionDate", Nothing)
            DiscontinueDate = MxDataUtility.TryGetValueFromReader(Of DateTime?)(reader, "DiscontinueDate", Nothing)
            LastVendor = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "LastVendor", Nothing)
            ReceiveUnitID = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "ReceiveUnitID", Nothing)
            CanSample = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "CanSample", Nothing)
            TaxCodeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TaxCodeID", Nothing)
            AutoOrderTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "AutoOrderTypeID", Nothing)
        End Sub

        ''' <summary>Quantities are stored in the InventoryUnit.</summary>
        Public Overrides Property BaseUnit As String
            Get
                Return InventoryUnit
            End Get
            Set(value As String)
                InventoryUnit = value
            End Set
        End Property

        ''' <summary>Base units to display units, rounded to UnitsToDisplay decimals.</summary>
        Public Overrides Sub ConvertToDisplayUnits()
            MinLevel_qty = Math.Round(MinLevel_qty * ConversionRate, UnitsToDisplay)
            MaxLevel_qty = Math.Round(MaxLevel_qty * ConversionRate, UnitsToDisplay)
            ReorderLevel_qty = Math.Round(ReorderLevel_qty * ConversionRate, UnitsToDisplay)
            If SafetyStockUnit = EntityItemSafetyStock.NumberOfUnits Then SafetyStockNumber = Math.Round(SafetyStockNumber * ConversionRate, UnitsToDisplay)
        End Sub

        Public Overrides Sub ConvertToBaseUnits()
            MinLevel_qty = MinLevel_qty / ConversionRate
            MaxLevel_qty = MaxLevel_qty / ConversionRate
            ReorderLevel_qty = ReorderLevel_qty / ConversionRate
            If SafetyStockUnit = EntityItemSafetyStock.NumberOfUnits Then SafetyStockNumber = SafetyStockNumber / ConversionRate
        End Sub

    End Class

End Namespace
