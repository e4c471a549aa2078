Namespace Global.Brinofen.BusinessObjects.InventoryMovement

    Public Class EntityItem

        Public Enum EntityItemSafetyStock
            NumberOfUnits = 0
        End Enum

        Public Property DistributorID As Long
        Public Property InventoryUnit As String
        Public Property DisplayUnit As String
        Public Property UPTQty As Decimal
        Public Property SafetyStockAutoCalc As String
        Public Property ItemID As Long
        Public Property UnitsToDisplay As String
        Public Property PurchaseUnit As String
        Public Property StockTakeUnit1 As String
        Public Property StocktakeUnit1ID As Long
        Public Property ReportingUnit As String
        Public Property ReportingUnitID As Long
        Public Property SafetyStockNumber As String
        Public Property SafetyStockUnit As String
        Public Property StocktakeUnit2ID As Long
        Public Property InUse As String
        Public Property EntityID As Long
        Public Property PerformStockCount As Boolean
        Public Property CountTypeDefault As String
        Public Property CountTypeSpecific As String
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

    End Class

End Namespace
