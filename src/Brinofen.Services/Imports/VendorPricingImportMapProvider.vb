Imports Brinofen.BusinessObjects

''' <summary>Vendor pricing file: VendorCode, VendorItemCode, ItemCode, Zone, PurchaseUOM, InventoryUOM, EffectiveFrom; the vendor, zone stores, item and vendor items are looked up for the validator and provider.</summary>
Public Class VendorPricingImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' Column positions are zero-based, from VendorCode at 0 to EffectiveFrom at 6. Clearing first
    ''' matters because Dictionary.Add throws on a key that is already present.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("VendorCode", 0)
        mapping.Add("VendorItemCode", 1)
        mapping.Add("ItemCode", 2)
        mapping.Add("Zone", 3)
        mapping.Add("PurchaseUOM", 4)
        mapping.Add("InventoryUOM", 5)
        mapping.Add("EffectiveFrom", 6)
    End Sub

    ''' <summary>
    ''' Each field maps to the same name. AddActionItem builds its Description XML from this
    ''' mapping, writing one element for each key it has a value for, so a field added here also
    ''' needs a value there.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("VendorCode", "VendorCode")
        mapping.Add("VendorItemCode", "VendorItemCode")
        mapping.Add("ItemCode", "ItemCode")
        mapping.Add("Zone", "Zone")
        mapping.Add("PurchaseUOM", "PurchaseUOM")
        mapping.Add("InventoryUOM", "InventoryUOM")
        mapping.Add("EffectiveFrom", "EffectiveFrom")
    End Sub

    ''' <summary>
    ''' The root element maps to a VendorPricingImport record, with one simple child per field.
    ''' EffectiveFrom is the only child typed as DateTime. LoadXml replaces any content the passed
    ''' document already had.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<VendorPricing MapsTo=""VendorPricing"" NodeType=""Element"" ElementType=""Complex"" DataType=""VendorPricingImport"">")
            .Append("   <VendorCode MapsTo=""VendorCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <VendorItemCode MapsTo=""VendorItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <ItemCode MapsTo=""ItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Zone MapsTo=""Zone"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <PurchaseUOM MapsTo=""PurchaseUOM"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <InventoryUOM MapsTo=""InventoryUOM"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <EffectiveFrom MapsTo=""EffectiveFrom"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("</VendorPricing>")
        End With
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New VendorPricingImport(VendorPricingImport.Empty)
    End Function

    ''' <summary>
    ''' The record's lookups are filled as soon as it is built, so the validator and provider see
    ''' the vendor, stores, item and vendor items.
    ''' </summary>
    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New VendorPricingImport(dictionary)
        PopulateRecordInternals(record)
        Return record
    End Function

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim record As VendorPricingImport = DirectCast(importRecord, VendorPricingImport)
        ' Joins the four key fields with spaces, for example "V1 VI9 I42 North". The action items
        ' later reuse this text as their description.
        record.LogDescription = String.Format("{0} {1} {2} {3}", record.VendorCode, record.VendorItemCode, record.ItemCode, record.Zone)
        record.Vendors = VendorService.GetByVendorCode(record.VendorCode)
        Dim zone As Zone = ZoneService.GetZoneByName(record.Zone)
        ' Entities is only set when the zone name matches a zone.
        If zone IsNot Nothing Then record.Entities = EntityZoneService.ListEntityByZoneID(zone.ZoneId).ToList()
        record.Item = ItemService.GetByItemCode_Reader(record.ItemCode)
        ' Without a vendor or an item there is nothing to match vendor items against, so the
        ' vendor item lookups are skipped. When several vendors share the code, the first one is
        ' used.
        If record.Vendors.Count = 0 OrElse record.Item Is Nothing Then Return
        Dim vendorID As Long = record.Vendors(0).VendorID
        record.VendorItem = VendorItemService.GetVendorItemByVendorIDItemIDVendorCode(vendorID, record.Item.ItemID, record.VendorItemCode)
        For Each entityZone As EntityZone In record.Entities
            Dim vendorEntityItems As New VendorEntityItemList
            Dim vendorEntityItem As VendorEntityItem = VendorEntityItemService.GetVendorEntityItemByVendorIDEntityIDVendorCode(vendorID, entityZone.EntityID, record.VendorItemCode)
            If vendorEntityItem IsNot Nothing Then vendorEntityItems.Add(vendorEntityItem)
            ' Each store of the zone gets an entry keyed by vendor, store and vendor item code. A
            ' store with no matching vendor entity item still gets an entry, holding an empty
            ' list. Assigning by key overwrites an existing entry instead of throwing.
            record.VendorEntityItemCollection(record.GetVendorEntityItemKey(vendorID, entityZone.EntityID, record.VendorItemCode)) = vendorEntityItems
        Next
    End Sub
End Class
