Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One imported vendor item row. It names the vendor, item, units, store or zone and prices,
    ''' and its update flags say which entity-item settings to change.
    ''' </summary>
    Public Class VendorEntityItemImport
        Inherits ImportRecordBase

        ''' <summary>
        ''' The Long? IDs can hold Nothing, while the Decimal, Boolean and DateTime properties have
        ''' no empty state.
        ''' </summary>
        Public Property VendorID As Long?
        Public Property VendorItemCode As String
        Public Property PurchaseUnit As String
        Public Property ItemCode As String
        ''' <summary>
        ''' Each name-and-ID pair is read from separate keys, so nothing here makes the ID match the
        ''' name. The pairs are PurchaseUnit with PurchaseUnitID, StockTakeInner with
        ''' StockTakeInnerID, Zone with ZoneID, and ItemCode with ItemID.
        ''' </summary>
        Public Property PurchaseUnitID As Long?
        Public Property InventoryUnit As String
        Public Property StockTakeInner As String
        Public Property VendorCode As String
        ''' <summary>
        ''' Operation is a free-text string, and nothing here checks its value.
        ''' </summary>
        Public Property Operation As String
        Public Property EntityID As Long?
        Public Property StoreNumber As String
        Public Property Zone As String
        Public Property UpdateEntityItemPerformStockCount As Boolean
        Public Property UpdateEntityItemPurchaseUnit As Boolean
        Public Property UpdateEntityItemStockTakeInner As Boolean
        Public Property UpdateEntityItemReportingUnitForFirstVendorEntityItem As Boolean
        Public Property ZoneID As Long?
        Public Property Value As Decimal
        Public Property ItemID As Long?
        Public Property VendorDescription As String
        Public Property VendorPrice As Decimal
        ''' <summary>
        ''' Read as a string, while VendorEntityItem.PerformStockCount is a Boolean, so a caller has
        ''' to interpret the text.
        ''' </summary>
        Public Property PerformStockCount As String
        Public Property StockTakeInnerID As Long?
        ''' <summary>
        ''' Also a string, unlike the Byte UpdateWithLastPurchasePrice on VendorEntityItem.
        ''' </summary>
        Public Property SetCostToLastPurchasePrice As String
        Public Property MaxOrderQty As Decimal
        Public Property MinOrderQty As Decimal
        ''' <summary>
        ''' Plain DateTime here, while VendorEntityItem's dates are nullable, so these cannot carry
        ''' an absent date as Nothing.
        ''' </summary>
        Public Property IntroductionDate As DateTime
        Public Property DiscontinueDate As DateTime
        Public Property DiscontinueDateOverrideEnabled As Boolean
        Public Property RestrictedOrder As Integer
        Public Property ReplacedVendorItemCode As String
        Public Property OverrideLocalStatus As Integer

        ''' <summary>
        ''' The base constructor takes the values first. Each property is then read by its own key
        ''' through Field, which is asked for that property's type, in declaration order.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            VendorID = Field(Of Long?)("VendorID")
            VendorItemCode = Field(Of String)("VendorItemCode")
            PurchaseUnit = Field(Of String)("PurchaseUnit")
            ItemCode = Field(Of String)("ItemCode")
            PurchaseUnitID = Field(Of Long?)("PurchaseUnitID")
            InventoryUnit = Field(Of String)("InventoryUnit")
            StockTakeInner = Field(Of String)("StockTakeInner")
            VendorCode = Field(Of String)("VendorCode")
            Operation = Field(Of String)("Operation")
            EntityID = Field(Of Long?)("EntityID")
            StoreNumber = Field(Of String)("StoreNumber")
            Zone = Field(Of String)("Zone")
            UpdateEntityItemPerformStockCount = Field(Of Boolean)("UpdateEntityItemPerformStockCount")
            UpdateEntityItemPurchaseUnit = Field(Of Boolean)("UpdateEntityItemPurchaseUnit")
            UpdateEntityItemStockTakeInner = Field(Of Boolean)("UpdateEntityItemStockTakeInner")
            UpdateEntityItemReportingUnitForFirstVendorEntityItem = Field(Of Boolean)("UpdateEntityItemReportingUnitForFirstVendorEntityItem")
            ZoneID = Field(Of Long?)("ZoneID")
            Value = Field(Of Decimal)("Value")
            ItemID = Field(Of Long?)("ItemID")
            VendorDescription = Field(Of String)("VendorDescription")
            VendorPrice = Field(Of Decimal)("VendorPrice")
            PerformStockCount = Field(Of String)("PerformStockCount")
            StockTakeInnerID = Field(Of Long?)("StockTakeInnerID")
            SetCostToLastPurchasePrice = Field(Of String)("SetCostToLastPurchasePrice")
            MaxOrderQty = Field(Of Decimal)("MaxOrderQty")
            MinOrderQty = Field(Of Decimal)("MinOrderQty")
            IntroductionDate = Field(Of DateTime)("IntroductionDate")
            DiscontinueDate = Field(Of DateTime)("DiscontinueDate")
            DiscontinueDateOverrideEnabled = Field(Of Boolean)("DiscontinueDateOverrideEnabled")
            RestrictedOrder = Field(Of Integer)("RestrictedOrder")
            ReplacedVendorItemCode = Field(Of String)("ReplacedVendorItemCode")
            OverrideLocalStatus = Field(Of Integer)("OverrideLocalStatus")
        End Sub

    End Class

End Namespace
