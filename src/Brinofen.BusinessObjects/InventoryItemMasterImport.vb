Namespace Global.Brinofen.BusinessObjects

    Public Class InventoryItemMasterImport
        Inherits ImportRecordBase

        Public Property InventoryUnitSame As Boolean
        Public Property ItemCode As String
        Public Property ItemID As Long
        Public Property InventoryUnit As String
        Public Property ItemType As String
        Public Property BomType As String
        Public Property Group As String
        Public Property GroupID As Long
        Public Property SubGroup As String
        Public Property SubGroupID As Long
        Public Property ItemClass As String
        Public Property ItemClassID As Long
        Public Property OrderClass As String
        Public Property OrderClassID As Long
        Public Property OrderCategory As String
        Public Property OrderCategoryID As Long
        Public Property SalesCategory As String
        Public Property SalesCategoryID As Long
        Public Property RoyaltyGroup As String
        Public Property RoyaltyGroupID As Long
        Public Property StockTakeGroup As String
        Public Property StockTakeGroupID As Long
        Public Property MultiOrderItem As String
        Public Property InventoryUnitExist As String
        Public Property PurchaseUnitExist As String
        Public Property PurchaseUnit As String
        Public Property StockTakeOuterExist As String
        Public Property StockTakeOuter As String
        Public Property StockTakeInnerExist As String
        Public Property StockTakeInner As String
        Public Property StockTakeUnit4Exist As String
        Public Property StockTakeUnit4 As String
        Public Property ReportingUnit As String
        Public Property ReportingUnitID As Long
        Public Property StockTakeOuterDiffenentToInventoryUnit As Boolean
        Public Property StockTakeUnit4DiffenentToInventoryUnit As Boolean
        Public Property VendorCode As String
        Public Property VendorID As Long
        Public Property Brand As String
        Public Property BrandID As Long
        Public Property Status As String
        Public Property LinkedToSalesItem As String
        Public Property AutoDepleteByUPT As String
        Public Property UpdateEntityItemStatus As String
        Public Property UpdateEntityItemPerformStockTake As String
        Public Property UpdateEntityItemPerformStockTakeExcludeCountType As String
        Public Property UpdateEntityItemDisableInventoryUnitCount As Integer
        Public Property UpdateEntityItemDisableInnerUnitCount As Integer
        Public Property UpdateEntityItemDisableOuterUnitCount As Integer
        Public Property UpdateMissingReportingUnitToInventoryUnit As String
        Public Property UpdateEntityItemDisableUnit4Count As Integer
        Public Property InsertMissingProductCostClassifications As String
        Public Property ProductCostClassificationDescription As String
        Public Property UpdateEntityItemStocktakeUnit4ID As Long
        Public Property UpdateEntityItemWaste As String
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ItemCode = Field(Of String)("ItemCode")
            InventoryUnit = Field(Of String)("InventoryUnit")
            Group = Field(Of String)("Group")
            SubGroup = Field(Of String)("SubGroup")
            SalesCategory = Field(Of String)("SalesCategory")
            RoyaltyGroup = Field(Of String)("RoyaltyGroup")
            PurchaseUnit = Field(Of String)("PurchaseUnit")
            VendorCode = Field(Of String)("VendorCode")
            ProductCostClassificationDescription = Field(Of String)("ProductCostClassificationDescription")
        End Sub

    End Class

End Namespace
