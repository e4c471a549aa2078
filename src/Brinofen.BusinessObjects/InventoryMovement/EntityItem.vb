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

    End Class

End Namespace
