Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' An imported vendor price for an item across a zone's stores. The import looks up the vendor,
    ''' item, vendor item, stores and their vendor entity items; the validator checks them.
    ''' </summary>
    Public Class VendorPricingImport
        Inherits ImportRecordBase

        Public Property VendorCode As String
        Public Property VendorItemCode As String
        Public Property ItemCode As String
        Public Property Zone As String
        Public Property PurchaseUOM As String
        Public Property InventoryUOM As String
        Public Property EffectiveFrom As Date
        Public Property LogDescription As String
        Public Property UpdateGenericItemPrice As Boolean
        Public Property Vendors As New VendorList
        Public Property Entities As New List(Of EntityZone)
        Public Property Item As Item
        Public Property VendorItem As VendorItem
        Public Property VendorEntityItemCollection As New Dictionary(Of String, VendorEntityItemList)

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            VendorCode = Field(Of String)("VendorCode")
            VendorItemCode = Field(Of String)("VendorItemCode")
            ItemCode = Field(Of String)("ItemCode")
            Zone = Field(Of String)("Zone")
            PurchaseUOM = Field(Of String)("PurchaseUOM")
            InventoryUOM = Field(Of String)("InventoryUOM")
            EffectiveFrom = Field(Of Date)("EffectiveFrom")
        End Sub

        ''' <summary>The key of a store's vendor entity items for one vendor item code.</summary>
        Public Function GetVendorEntityItemKey(ByVal vendorID As Long, ByVal entityID As Long, ByVal vendorCode As String) As String
            Return String.Format("{0}|{1}|{2}", vendorID, entityID, vendorCode)
        End Function

    End Class

End Namespace
