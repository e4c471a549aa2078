Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One imported vendor item row. The constructor fills the text, date and number fields from
    ''' the import values, while the ID properties and the Boolean flags start empty or False.
    ''' </summary>
    Public Class VendorItemImport
        Inherits ImportRecordBase

        Public Property VendorCode As String
        ''' <summary>
        ''' The constructor never sets VendorID, ItemID, StockTakeInnerID or PurchaseUnitID. They
        ''' stay without a value until other code assigns them, and being nullable lets that unset
        ''' state show.
        ''' </summary>
        Public Property VendorID As Long?
        Public Property ItemCode As String
        Public Property ItemID As Long?
        ''' <summary>
        ''' The constructor leaves InventoryUnit unset as well, because no import key is read for
        ''' it.
        ''' </summary>
        Public Property InventoryUnit As String
        Public Property StockTakeInner As String
        Public Property StockTakeInnerID As Long?
        ''' <summary>
        ''' These are plain DateTime properties, so if Field(Of DateTime) yields the type's default,
        ''' the date is DateTime.MinValue rather than empty.
        ''' </summary>
        Public Property IntroductionDate As DateTime
        Public Property DiscontinueDate As DateTime
        ''' <summary>
        ''' These three are kept as the imported text and are not parsed into Booleans here.
        ''' </summary>
        Public Property AutoUpdateEntityPrice As String
        Public Property AutoUpdateEntityUnit As String
        Public Property SetCostToLastPurchasePrice As String
        ''' <summary>
        ''' None of the Boolean flags down to UpdateVendorEntityItem_StockTakeInner is read from the
        ''' import values, so each one starts False.
        ''' </summary>
        Public Property InsertVendorEntityItem_VendorItemCode As Boolean
        Public Property AddUOMMapping_PurchaseUnit As Boolean
        Public Property DefaultToReportingUnit_PurchaseUnit As Boolean
        Public Property UpdateEntityItem_PurchaseUnit As Boolean
        Public Property UpdateEntityItem_StockTakeInner As Boolean
        Public Property UpdateFromItem_PurchaseUnit As Boolean
        Public Property UpdateVendorEntityItem_DiscontinueDate As Boolean
        Public Property UpdateVendorEntityItem_PerformStockCount As Boolean
        Public Property UpdateVendorEntityItem_PurchaseUnit As Boolean
        Public Property UpdateVendorEntityItem_ReplacedVendorItemCode As Boolean
        Public Property UpdateVendorEntityItem_SetCostToLastPurchasePrice As Boolean
        Public Property UpdateVendorEntityItem_StockTakeInner As Boolean
        Public Property PurchaseUnit As String
        Public Property PurchaseUnitID As Long?
        Public Property ReplacedVendorItemCode As String
        Public Property Operation As String
        Public Property VendorItemCode As String
        Public Property MaxOrderQty As Double
        Public Property MinOrderQty As Double
        Public Property VendorDescription As String
        Public Property VendorPrice As Decimal
        Public Property PerformStockCount As String
        Public Property VendorDistributionCenterCode As String
        Public Property EntityDiscontinueDateOverrideEnabled As String
        ''' <summary>
        ''' EntityDiscontinueDateOverridden is read with Field(Of Integer), while
        ''' EntityDiscontinueDateOverrideEnabled above is kept as text.
        ''' </summary>
        Public Property EntityDiscontinueDateOverridden As Integer
        Public Property PurchaseUnitTranslation As String
        Public Property BillingVendorCode As String

        ''' <summary>
        ''' Calls the base constructor first, then reads twenty-two keys named after their
        ''' properties. A key added to the import needs its own line here before it reaches a
        ''' property.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            VendorCode = Field(Of String)("VendorCode")
            ItemCode = Field(Of String)("ItemCode")
            StockTakeInner = Field(Of String)("StockTakeInner")
            IntroductionDate = Field(Of DateTime)("IntroductionDate")
            DiscontinueDate = Field(Of DateTime)("DiscontinueDate")
            AutoUpdateEntityPrice = Field(Of String)("AutoUpdateEntityPrice")
            AutoUpdateEntityUnit = Field(Of String)("AutoUpdateEntityUnit")
            SetCostToLastPurchasePrice = Field(Of String)("SetCostToLastPurchasePrice")
            PurchaseUnit = Field(Of String)("PurchaseUnit")
            ReplacedVendorItemCode = Field(Of String)("ReplacedVendorItemCode")
            Operation = Field(Of String)("Operation")
            VendorItemCode = Field(Of String)("VendorItemCode")
            MaxOrderQty = Field(Of Double)("MaxOrderQty")
            MinOrderQty = Field(Of Double)("MinOrderQty")
            VendorDescription = Field(Of String)("VendorDescription")
            VendorPrice = Field(Of Decimal)("VendorPrice")
            PerformStockCount = Field(Of String)("PerformStockCount")
            VendorDistributionCenterCode = Field(Of String)("VendorDistributionCenterCode")
            EntityDiscontinueDateOverrideEnabled = Field(Of String)("EntityDiscontinueDateOverrideEnabled")
            EntityDiscontinueDateOverridden = Field(Of Integer)("EntityDiscontinueDateOverridden")
            PurchaseUnitTranslation = Field(Of String)("PurchaseUnitTranslation")
            BillingVendorCode = Field(Of String)("BillingVendorCode")
        End Sub

    End Class

End Namespace
