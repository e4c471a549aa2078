Imports Brinofen.BusinessObjects

''' <summary>Vendor entity item file: VendorCode, VendorItemCode, ItemCode, StoreNumber, Zone, PurchaseUnit, InventoryUnit, StockTakeInner, VendorDescription, VendorPrice, PerformStockCount, MinOrderQty, MaxOrderQty, IntroductionDate, DiscontinueDate, RestrictedOrder, ReplacedVendorItemCode, SetCostToLastPurchasePrice, UpdateEntityItemPerformStockCount, UpdateEntityItemPurchaseUnit, UpdateEntityItemStockTakeInner, Operation; codes and unit names resolve to IDs.</summary>
Public Class VendorEntityItemImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' There are twenty-two zero-based columns, from VendorCode at 0 to Operation at 21. The codes
    ''' and unit names are text here and are resolved to IDs only in PopulateRecordInternals.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("VendorCode", 0)
        mapping.Add("VendorItemCode", 1)
        mapping.Add("ItemCode", 2)
        mapping.Add("StoreNumber", 3)
        mapping.Add("Zone", 4)
        mapping.Add("PurchaseUnit", 5)
        mapping.Add("InventoryUnit", 6)
        mapping.Add("StockTakeInner", 7)
        mapping.Add("VendorDescription", 8)
        mapping.Add("VendorPrice", 9)
        mapping.Add("PerformStockCount", 10)
        mapping.Add("MinOrderQty", 11)
        mapping.Add("MaxOrderQty", 12)
        mapping.Add("IntroductionDate", 13)
        mapping.Add("DiscontinueDate", 14)
        mapping.Add("RestrictedOrder", 15)
        mapping.Add("ReplacedVendorItemCode", 16)
        mapping.Add("SetCostToLastPurchasePrice", 17)
        mapping.Add("UpdateEntityItemPerformStockCount", 18)
        mapping.Add("UpdateEntityItemPurchaseUnit", 19)
        mapping.Add("UpdateEntityItemStockTakeInner", 20)
        mapping.Add("Operation", 21)
    End Sub

    ''' <summary>
    ''' The mapping is an identity mapping: every source field feeds the record property with the
    ''' same name. Adding a column means adding it to the position map, this map and the XML mapping
    ''' together.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("VendorCode", "VendorCode")
        mapping.Add("VendorItemCode", "VendorItemCode")
        mapping.Add("ItemCode", "ItemCode")
        mapping.Add("StoreNumber", "StoreNumber")
        mapping.Add("Zone", "Zone")
        mapping.Add("PurchaseUnit", "PurchaseUnit")
        mapping.Add("InventoryUnit", "InventoryUnit")
        mapping.Add("StockTakeInner", "StockTakeInner")
        mapping.Add("VendorDescription", "VendorDescription")
        mapping.Add("VendorPrice", "VendorPrice")
        mapping.Add("PerformStockCount", "PerformStockCount")
        mapping.Add("MinOrderQty", "MinOrderQty")
        mapping.Add("MaxOrderQty", "MaxOrderQty")
        mapping.Add("IntroductionDate", "IntroductionDate")
        mapping.Add("DiscontinueDate", "DiscontinueDate")
        mapping.Add("RestrictedOrder", "RestrictedOrder")
        mapping.Add("ReplacedVendorItemCode", "ReplacedVendorItemCode")
        mapping.Add("SetCostToLastPurchasePrice", "SetCostToLastPurchasePrice")
        mapping.Add("UpdateEntityItemPerformStockCount", "UpdateEntityItemPerformStockCount")
        mapping.Add("UpdateEntityItemPurchaseUnit", "UpdateEntityItemPurchaseUnit")
        mapping.Add("UpdateEntityItemStockTakeInner", "UpdateEntityItemStockTakeInner")
        mapping.Add("Operation", "Operation")
    End Sub

    ''' <summary>
    ''' The XML mapping fixes the value types. VendorPrice and the min and max order quantities are
    ''' Decimal, and the perform-stock-count and update flags are Boolean. The introduction and
    ''' discontinue dates are DateTime, and RestrictedOrder is Integer. Operation, the units and
    ''' every code stay as strings.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<VendorEntityItem MapsTo=""VendorEntityItem"" NodeType=""Element"" ElementType=""Complex"" DataType=""VendorEntityItemImport"">")
            .Append("   <VendorCode MapsTo=""VendorCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <VendorItemCode MapsTo=""VendorItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <ItemCode MapsTo=""ItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <StoreNumber MapsTo=""StoreNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Zone MapsTo=""Zone"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <PurchaseUnit MapsTo=""PurchaseUnit"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <InventoryUnit MapsTo=""InventoryUnit"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <StockTakeInner MapsTo=""StockTakeInner"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <VendorDescription MapsTo=""VendorDescription"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <VendorPrice MapsTo=""VendorPrice"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <PerformStockCount MapsTo=""PerformStockCount"" NodeType=""Element"" ElementType=""Simple"" DataType=""Boolean"" />")
            .Append("   <MinOrderQty MapsTo=""MinOrderQty"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <MaxOrderQty MapsTo=""MaxOrderQty"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <IntroductionDate MapsTo=""IntroductionDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <DiscontinueDate MapsTo=""DiscontinueDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <RestrictedOrder MapsTo=""RestrictedOrder"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("   <ReplacedVendorItemCode MapsTo=""ReplacedVendorItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <SetCostToLastPurchasePrice MapsTo=""SetCostToLastPurchasePrice"" NodeType=""Element"" ElementType=""Simple"" DataType=""Boolean"" />")
            .Append("   <UpdateEntityItemPerformStockCount MapsTo=""UpdateEntityItemPerformStockCount"" NodeType=""Element"" ElementType=""Simple"" DataType=""Boolean"" />")
            .Append("   <UpdateEntityItemPurchaseUnit MapsTo=""UpdateEntityItemPurchaseUnit"" NodeType=""Element"" ElementType=""Simple"" DataType=""Boolean"" />")
            .Append("   <UpdateEntityItemStockTakeInner MapsTo=""UpdateEntityItemStockTakeInner"" NodeType=""Element"" ElementType=""Simple"" DataType=""Boolean"" />")
            .Append("   <Operation MapsTo=""Operation"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("</VendorEntityItem>")
        End With
        ' LoadXml replaces the whole content of the passed document.
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    ''' <summary>
    ''' The blank record is built from VendorEntityItemImport.Empty.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New VendorEntityItemImport(VendorEntityItemImport.Empty)
    End Function

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New VendorEntityItemImport(dictionary)
        ' The lookups run right after parsing, so later stages see IDs rather than codes and
        ' names.
        PopulateRecordInternals(record)
        Return record
    End Function

    ''' <summary>
    ''' Each ID is assigned only when its lookup succeeds, except EntityID, so an unresolved code
    ''' leaves the ID at the value the record was built with. Only the purchase unit and the
    ''' stock-take inner are resolved to unit IDs; InventoryUnit and ReplacedVendorItemCode stay as
    ''' text on the record.
    ''' </summary>
    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim record As VendorEntityItemImport = DirectCast(importRecord, VendorEntityItemImport)
        ' The vendor is looked up on every record, even when VendorCode is blank.
        Dim vendor As Vendor = VendorService.GetVendorByVendorCode(record.VendorCode)
        If vendor IsNot Nothing Then record.VendorID = vendor.VendorID
        ' A blank store number skips the lookup and leaves EntityID unchanged. Otherwise EntityID
        ' takes whatever the lookup returns, including a non-positive result.
        If Not String.IsNullOrEmpty(record.StoreNumber) Then record.EntityID = EntityService.GetEntityIDByStoreNumber(record.StoreNumber)
        ' A blank zone skips the lookup. An unknown zone name leaves ZoneID unchanged.
        If Not String.IsNullOrEmpty(record.Zone) Then
            Dim zone As Zone = ZoneService.GetZoneByName(record.Zone)
            If zone IsNot Nothing Then record.ZoneID = zone.ZoneId
        End If
        ' The item is looked up even when ItemCode is empty, but ItemID is overwritten only by a
        ' positive result.
        Dim itemID As Long = ItemService.GetItemIDByItemCode(record.ItemCode)
        If itemID > 0 Then record.ItemID = itemID
        ' The If operator evaluates only the chosen branch, so a blank unit name never reaches the
        ' lookup, and uom stays Nothing.
        Dim uom As UnitOfMeasure = If(String.IsNullOrEmpty(record.PurchaseUnit), Nothing, UnitOfMeasureService.GetByUomName(record.PurchaseUnit, Nothing))
        If uom IsNot Nothing Then record.PurchaseUnitID = uom.UnitOfMeasureID
        ' The uom variable is reused for the stock-take inner, and it is reassigned before it is
        ' tested, so the purchase unit result cannot leak into StockTakeInnerID.
        uom = If(String.IsNullOrEmpty(record.StockTakeInner), Nothing, UnitOfMeasureService.GetByUomName(record.StockTakeInner, Nothing))
        If uom IsNot Nothing Then record.StockTakeInnerID = uom.UnitOfMeasureID
    End Sub
End Class
