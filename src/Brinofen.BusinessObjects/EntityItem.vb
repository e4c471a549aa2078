Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class EntityItem

        Public Enum EntityItemSafetyStock
            NumberOfUnits = 0
        End Enum

        Public Property DistributorID As Long
        Public Property InventoryUnit As String
        Public Property DisplayUnit As String
        Public Property UPTQty As Double
        Public Property SafetyStockAutoCalc As String
        Public Property ItemID As Long
        Public Property UnitsToDisplay As Integer
        Public Property PurchaseUnit As String
        Public Property StockTakeUnit1 As String
        Public Property StocktakeUnit1ID As Short
        Public Property ReportingUnit As String
        Public Property ReportingUnitID As Short
        Public Property SafetyStockNumber As String
        Public Property SafetyStockUnit As String
        Public Property StocktakeUnit2ID As Short
        Public Property InUse As String
        Public Property EntityID As Long
        Public Property PerformStockCount As String
        Public Property CountTypeDefault As Long
        Public Property CountTypeSpecific As Long
        Public Property DisableCountStkInvUnit As String
        Public Property DisableCountStkUnit2 As String
        Public Property DisableCountStkUnit1 As String
        Public Property DisableCountStkUnit4 As String
        Public Property Waste As String
        Public Property StocktakeUnit4ID As Long
        Public Property NewItemForCountLocation As Boolean
        Public Property YieldCorrectionFactor As Decimal
        Public Property InventoryUnitCost As Decimal
        Public Property UPTAutoCalc As String
        Public Property UPTImported As Boolean
        Public Property StandardCost As Decimal
        Public Property OrderCategoryID As Long
        Public Property Transferable As String
        Public Property EasyOrderFlag As Boolean
        Public Property MinLevel_qty As Decimal
        Public Property MaxLevel_qty As Decimal
        Public Property ReorderLevel_qty As Decimal
        Public Property ForecastSimilarItemID As Long
        Public Property IntroductionDate As DateTime
        Public Property DiscontinueDate As DateTime
        Public Property LastVendor As String
        Public Property ReceiveUnitID As Long
        Public Property CanSample As Boolean
        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow)
            DistributorID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "DistributorID", Nothing)
            InventoryUnit = MxDataUtility.TryGetValueFromRow(Of String)(row, "InventoryUnit", Nothing)
            DisplayUnit = MxDataUtility.TryGetValueFromRow(Of String)(row, "DisplayUnit", Nothing)
            UPTQty = MxDataUtility.TryGetValueFromRow(Of Double)(row, "UPTQty", Nothing)
            SafetyStockAutoCalc = MxDataUtility.TryGetValueFromRow(Of String)(row, "SafetyStockAutoCalc", Nothing)
            ItemID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "ItemID", Nothing)
            UnitsToDisplay = MxDataUtility.TryGetValueFromRow(Of Integer)(row, "UnitsToDisplay", Nothing)
            PurchaseUnit = MxDataUtility.TryGetValueFromRow(Of String)(row, "PurchaseUnit", Nothing)
            StockTakeUnit1 = MxDataUtility.TryGetValueFromRow(Of String)(row, "StockTakeUnit1", Nothing)
            StocktakeUnit1ID = MxDataUtility.TryGetValueFromRow(Of Short)(row, "StocktakeUnit1ID", Nothing)
            ReportingUnit = MxDataUtility.TryGetValueFromRow(Of String)(row, "ReportingUnit", Nothing)
            ReportingUnitID = MxDataUtility.TryGetValueFromRow(Of Short)(row, "ReportingUnitID", Nothing)
            SafetyStockNumber = MxDataUtility.TryGetValueFromRow(Of String)(row, "SafetyStockNumber", Nothing)
            SafetyStockUnit = MxDataUtility.TryGetValueFromRow(Of String)(row, "SafetyStockUnit", Nothing)
            StocktakeUnit2ID = MxDataUtility.TryGetValueFromRow(Of Short)(row, "StocktakeUnit2ID", Nothing)
            InUse = MxDataUtility.TryGetValueFromRow(Of String)(row, "InUse", Nothing)
            EntityID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "EntityID", Nothing)
            PerformStockCount = MxDataUtility.TryGetValueFromRow(Of String)(row, "PerformStockCount", Nothing)
            CountTypeDefault = MxDataUtility.TryGetValueFromRow(Of Long)(row, "CountTypeDefault", Nothing)
            CountTypeSpecific = MxDataUtility.TryGetValueFromRow(Of Long)(row, "CountTypeSpecific", Nothing)
            DisableCountStkInvUnit = MxDataUtility.TryGetValueFromRow(Of String)(row, "DisableCountStkInvUnit", Nothing)
            DisableCountStkUnit2 = MxDataUtility.TryGetValueFromRow(Of String)(row, "DisableCountStkUnit2", Nothing)
            DisableCountStkUnit1 = MxDataUtility.TryGetValueFromRow(Of String)(row, "DisableCountStkUnit1", Nothing)
            DisableCountStkUnit4 = MxDataUtility.TryGetValueFromRow(Of String)(row, "DisableCountStkUnit4", Nothing)
            Waste = MxDataUtility.TryGetValueFromRow(Of String)(row, "Waste", Nothing)
            StocktakeUnit4ID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "StocktakeUnit4ID", Nothing)
            NewItemForCountLocation = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "NewItemForCountLocation", Nothing)
            YieldCorrectionFactor = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "YieldCorrectionFactor", Nothing)
            InventoryUnitCost = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "InventoryUnitCost", Nothing)
            UPTAutoCalc = MxDataUtility.TryGetValueFromRow(Of String)(row, "UPTAutoCalc", Nothing)
            UPTImported = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "UPTImported", Nothing)
            StandardCost = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "StandardCost", Nothing)
            OrderCategoryID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "OrderCategoryID", Nothing)
            Transferable = MxDataUtility.TryGetValueFromRow(Of String)(row, "Transferable", Nothing)
            EasyOrderFlag = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "EasyOrderFlag", Nothing)
            MinLevel_qty = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "MinLevel_qty", Nothing)
            MaxLevel_qty = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "MaxLevel_qty", Nothing)
            ReorderLevel_qty = MxDataUtility.TryGetValueFromRow(Of Decimal)(row, "ReorderLevel_qty", Nothing)
            ForecastSimilarItemID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "ForecastSimilarItemID", Nothing)
            IntroductionDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "IntroductionDate", Nothing)
            DiscontinueDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "DiscontinueDate", Nothing)
            LastVendor = MxDataUtility.TryGetValueFromRow(Of String)(row, "LastVendor", Nothing)
            ReceiveUnitID = MxDataUtility.TryGetValueFromRow(Of Long)(row, "ReceiveUnitID", Nothing)
            CanSample = MxDataUtility.TryGetValueFromRow(Of Boolean)(row, "CanSample", Nothing)
        End Sub

    End Class

End Namespace
