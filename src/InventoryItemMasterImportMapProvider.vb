' Defines how raw inventory item master input becomes InventoryItemMasterImport records: it gives
' the zero-based column position of each field, a field-to-property name map, and an XML mapping
' document with a data type for each field. All three lists name the same 55 fields in the same
' order, so a field added or renamed in one must be changed in the other two. CreateRecord builds
' a record from a dictionary of input values and then always runs PopulateRecordInternals. That
' method normalises flags and unit fields and resolves code or name text to IDs through the
' Brinofen service lookups. CreateEmptyRecord skips that step.
Imports Brinofen.BusinessObjects

''' <summary>
''' The overridden members are the per-import hooks that ImportMapBaseProvider calls, so this class
''' holds only inventory-item specifics.
''' </summary>
Public Class InventoryItemMasterImportMapProvider
  Inherits ImportMapBaseProvider

  ''' <summary>
  ''' Construction and enrichment are kept together so every record made from input has its lookups
  ''' and defaults applied before the caller sees it.
  ''' </summary>
  Public Overrides Function CreateRecord(ByVal dictionary As IDictionary) As IImportable
    Dim record As New InventoryItemMasterImport(dictionary)
    PopulateRecordInternals(record)
    Return record
  End Function

  ''' <summary>
  ''' Values are zero-based column indexes in the source row, from ItemCode at 0 to IsSuggestedItem
  ''' at 54. Clear runs first because Dictionary.Add throws on a duplicate key, so a reused
  ''' dictionary would fail on the second call.
  ''' </summary>
  Public Overrides Sub InitialisePositionMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, Integer))
    mapping.Clear()
    mapping.Add("ItemCode", 0)
    mapping.Add("Description", 1)
    mapping.Add("ItemType", 2)
    mapping.Add("BomType", 3)
    mapping.Add("Group", 4)
    mapping.Add("SubGroup", 5)
    mapping.Add("ItemClass", 6)
    mapping.Add("AccountClass", 7)
    mapping.Add("OrderClass", 8)
    mapping.Add("OrderCategory", 9)
    mapping.Add("SalesCategory", 10)
    mapping.Add("RoyaltyGroup", 11)
    mapping.Add("StockTakeGroup", 12)
    mapping.Add("BarCode", 13)
    mapping.Add("MultiOrderItem", 14)
    mapping.Add("Status", 15)
    mapping.Add("Transferable", 16)
    mapping.Add("Waste", 17)
    mapping.Add("EasyOrderItem", 18)
    mapping.Add("InventoryUnit", 19)
    mapping.Add("PurchaseUnit", 20)
    mapping.Add("StockTakeOuter", 21)
    mapping.Add("StockTakeInner", 22)
    mapping.Add("ReportingUnit", 23)
    mapping.Add("DefaultCost", 24)
    mapping.Add("Taxable", 25)
    mapping.Add("PerformStockCount", 26)
    mapping.Add("CountFrequencySpot", 27)
    mapping.Add("CountFrequencyDaily", 28)
    mapping.Add("CountFrequencyWeekly", 29)
    mapping.Add("CountFrequencyPeriod", 30)
    mapping.Add("CountFrequencyMonthly", 31)
    mapping.Add("PerformForecast", 32)
    mapping.Add("VendorCode", 33)
    mapping.Add("BrandMake", 34)
    mapping.Add("Flavour", 35)
    mapping.Add("Size", 36)
    mapping.Add("ExpiryTimeDays", 37)
    mapping.Add("ExpiryTimeHours", 38)
    mapping.Add("Brand", 39)
    mapping.Add("OuterBarcode", 40)
    mapping.Add("LowVariance", 41)
    mapping.Add("HighVariance", 42)
    mapping.Add("DisableInventoryUnitCount", 43)
    mapping.Add("DisableInnerUnitCount", 44)
    mapping.Add("DisableOuterUnitCount", 45)
    mapping.Add("BOMQty", 46)
    mapping.Add("StockTakeUnit4", 47)
    mapping.Add("DisableUnit4Count", 48)
    mapping.Add("ProductCostClassificationDescription", 49)
    mapping.Add("Sampling", 50)
    mapping.Add("UPTAutoCalc", 51)
    mapping.Add("SafetyStockAutoCalc", 52)
    mapping.Add("AutoDepleteByUPT", 53)
    mapping.Add("IsSuggestedItem", 54)
  End Sub

  ''' <summary>
  ''' Every key maps to an identical property name, so a column is renamed by changing only the
  ''' value here, not the key shared with the position and XML maps.
  ''' </summary>
  Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, String))
    mapping.Clear()
    mapping.Add("ItemCode", "ItemCode")
    mapping.Add("Description", "Description")
    mapping.Add("ItemType", "ItemType")
    mapping.Add("BomType", "BomType")
    mapping.Add("Group", "Group")
    mapping.Add("SubGroup", "SubGroup")
    mapping.Add("ItemClass", "ItemClass")
    mapping.Add("AccountClass", "AccountClass")
    mapping.Add("OrderClass", "OrderClass")
    mapping.Add("OrderCategory", "OrderCategory")
    mapping.Add("SalesCategory", "SalesCategory")
    mapping.Add("RoyaltyGroup", "RoyaltyGroup")
    mapping.Add("StockTakeGroup", "StockTakeGroup")
    mapping.Add("BarCode", "BarCode")
    mapping.Add("MultiOrderItem", "MultiOrderItem")
    mapping.Add("Status", "Status")
    mapping.Add("Transferable", "Transferable")
    mapping.Add("Waste", "Waste")
    mapping.Add("EasyOrderItem", "EasyOrderItem")
    mapping.Add("InventoryUnit", "InventoryUnit")
    mapping.Add("PurchaseUnit", "PurchaseUnit")
    mapping.Add("StockTakeOuter", "StockTakeOuter")
    mapping.Add("StockTakeInner", "StockTakeInner")
    mapping.Add("ReportingUnit", "ReportingUnit")
    mapping.Add("DefaultCost", "DefaultCost")
    mapping.Add("Taxable", "Taxable")
    mapping.Add("PerformStockCount", "PerformStockCount")
    mapping.Add("CountFrequencySpot", "CountFrequencySpot")
    mapping.Add("CountFrequencyDaily", "CountFrequencyDaily")
    mapping.Add("CountFrequencyWeekly", "CountFrequencyWeekly")
    mapping.Add("CountFrequencyPeriod", "CountFrequencyPeriod")
    mapping.Add("CountFrequencyMonthly", "CountFrequencyMonthly")
    mapping.Add("PerformForecast", "PerformForecast")
    mapping.Add("VendorCode", "VendorCode")
    mapping.Add("BrandMake", "BrandMake")
    mapping.Add("Flavour", "Flavour")
    mapping.Add("Size", "Size")
    mapping.Add("ExpiryTimeDays", "ExpiryTimeDays")
    mapping.Add("ExpiryTimeHours", "ExpiryTimeHours")
    mapping.Add("Brand", "Brand")
    mapping.Add("OuterBarcode", "OuterBarcode")
    mapping.Add("LowVariance", "LowVariance")
    mapping.Add("HighVariance", "HighVariance")
    mapping.Add("DisableInventoryUnitCount", "DisableInventoryUnitCount")
    mapping.Add("DisableInnerUnitCount", "DisableInnerUnitCount")
    mapping.Add("DisableOuterUnitCount", "DisableOuterUnitCount")
    mapping.Add("BOMQty", "BOMQty")
    mapping.Add("StockTakeUnit4", "StockTakeUnit4")
    mapping.Add("DisableUnit4Count", "DisableUnit4Count")
    mapping.Add("ProductCostClassificationDescription", "ProductCostClassificationDescription")
    mapping.Add("Sampling", "Sampling")
    mapping.Add("UPTAutoCalc", "UPTAutoCalc")
    mapping.Add("SafetyStockAutoCalc", "SafetyStockAutoCalc")
    mapping.Add("AutoDepleteByUPT", "AutoDepleteByUPT")
    mapping.Add("IsSuggestedItem", "IsSuggestedItem")
  End Sub

  ''' <summary>
  ''' The document has one root element, InventoryItemMaster, typed as a list of
  ''' InventoryItemMasterImport, and one simple child element per field. DataType is Decimal for
  ''' DefaultCost, LowVariance, HighVariance and BOMQty, Integer for ExpiryTimeDays and
  ''' ExpiryTimeHours, and String for all the rest, including yes/no style flags such as Taxable.
  ''' </summary>
  Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
    Dim buffer As New System.Text.StringBuilder()
    With buffer
      .Append("   <InventoryItemMaster MapsTo=""InventoryItemMaster"" NodeType=""Element"" ElementType=""Complex"" DataType=""List (Of InventoryItemMasterImport)"">")
      .Append("   <ItemCode MapsTo=""ItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <Description MapsTo=""Description"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <ItemType MapsTo=""ItemType"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <BomType MapsTo=""BomType"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <Group MapsTo=""Group"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <SubGroup MapsTo=""SubGroup"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <ItemClass MapsTo=""ItemClass"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <AccountClass MapsTo=""AccountClass"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <OrderClass MapsTo=""OrderClass"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <OrderCategory MapsTo=""OrderCategory"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <SalesCategory MapsTo=""SalesCategory"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <RoyaltyGroup MapsTo=""RoyaltyGroup"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <StockTakeGroup MapsTo=""StockTakeGroup"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <BarCode MapsTo=""BarCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <MultiOrderItem MapsTo=""MultiOrderItem"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <Status MapsTo=""Status"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <Transferable MapsTo=""Transferable"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <Waste MapsTo=""Waste"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <EasyOrderItem MapsTo=""EasyOrderItem"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <InventoryUnit MapsTo=""InventoryUnit"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <PurchaseUnit MapsTo=""PurchaseUnit"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <StockTakeOuter MapsTo=""StockTakeOuter"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <StockTakeInner MapsTo=""StockTakeInner"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <ReportingUnit MapsTo=""ReportingUnit"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <DefaultCost MapsTo=""DefaultCost"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
      .Append("   <Taxable MapsTo=""Taxable"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <PerformStockCount MapsTo=""PerformStockCount"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <CountFrequencySpot MapsTo=""CountFrequencySpot"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <CountFrequencyDaily MapsTo=""CountFrequencyDaily"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <CountFrequencyWeekly MapsTo=""CountFrequencyWeekly"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <CountFrequencyPeriod MapsTo=""CountFrequencyPeriod"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <CountFrequencyMonthly MapsTo=""CountFrequencyMonthly"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <PerformForecast MapsTo=""PerformForecast"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <VendorCode MapsTo=""VendorCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <BrandMake MapsTo=""BrandMake"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <Flavour MapsTo=""Flavour"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <Size MapsTo=""Size"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <ExpiryTimeDays MapsTo=""ExpiryTimeDays"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
      .Append("   <ExpiryTimeHours MapsTo=""ExpiryTimeHours"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
      .Append("   <Brand MapsTo=""Brand"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <OuterBarcode MapsTo=""OuterBarcode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <LowVariance MapsTo=""LowVariance"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
      .Append("   <HighVariance MapsTo=""HighVariance"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
      .Append("   <DisableInventoryUnitCount MapsTo=""DisableInventoryUnitCount"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <DisableInnerUnitCount MapsTo=""DisableInnerUnitCount"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <DisableOuterUnitCount MapsTo=""DisableOuterUnitCount"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <BOMQty MapsTo=""BOMQty"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
      .Append("   <StockTakeUnit4 MapsTo=""StockTakeUnit4"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <DisableUnit4Count MapsTo=""DisableUnit4Count"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <ProductCostClassificationDescription MapsTo=""ProductCostClassificationDescription"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <Sampling MapsTo=""Sampling"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <UPTAutoCalc MapsTo=""UPTAutoCalc"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <SafetyStockAutoCalc MapsTo=""SafetyStockAutoCalc"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <AutoDepleteByUPT MapsTo=""AutoDepleteByUPT"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <IsSuggestedItem MapsTo=""IsSuggestedItem"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   </InventoryItemMaster>")
    End With
    ' LoadXml replaces whatever the passed document held and throws an XmlException if the
    ' appended fragments are not well-formed, so each Append must keep its element closed.
    mapping.LoadXml(buffer.ToString)
  End Sub

  ''' <summary>
  ''' The result is not passed through PopulateRecordInternals, so it carries no looked-up IDs or
  ''' defaults such as MultiOrderItem "N".
  ''' </summary>
  Public Overrides Function CreateEmptyRecord() As BusinessObjects.IImportable
    Return New InventoryItemMasterImport(InventoryItemMasterImport.Empty)
  End Function

  ''' <summary>
  ''' Works on the record in place; DirectCast throws InvalidCastException for any IImportable that
  ''' is not an InventoryItemMasterImport. Each reference lookup below runs only when its text is
  ''' non-empty, and when nothing is found the matching ID property is left as it was.
  ''' </summary>
  Public Overrides Sub PopulateRecordInternals(importRecord As BusinessObjects.IImportable)
    Dim o As InventoryItemMasterImport = DirectCast(importRecord, InventoryItemMasterImport)
    ' Defaults to True so a blank or unknown item code, which is treated as a new item, is never
    ' reported as a unit mismatch.
    o.InventoryUnitSame = True
    If (Not String.IsNullOrEmpty(o.ItemCode)) Then
      ' For an existing item the inventory unit is compared case-insensitively, so a stored "kg"
      ' against an imported "KG" gives True, while "kg" against "ea" gives False.
      Dim refItem As BusinessObjects.Item = Brinofen.Services.ItemService.GetByItemCode_Reader(o.ItemCode, Nothing)
      If (Not refItem Is Nothing) Then
        o.ItemID = refItem.ItemID
        o.InventoryUnitSame = (UCase(refItem.InventoryUnit) = UCase(o.InventoryUnit))
      End If
    End If
    ' Normalises casing: blank or any casing of "regular" becomes "Regular", any casing of "bom"
    ' becomes "BOM", and any other text such as "Kit" is left unchanged.
    If (String.IsNullOrEmpty(o.ItemType) OrElse UCase(o.ItemType) = "REGULAR") Then
      o.ItemType = "Regular"
    ElseIf (UCase(o.ItemType) = "BOM") Then
      o.ItemType = "BOM"
    End If
    ' This runs after normalisation, so BomType is kept only when ItemType is exactly "BOM". It is
    ' cleared for "Regular" and also for unrecognised types such as "Kit".
    If (Not o.ItemType = "BOM") Then
      o.BomType = vbNullString
    End If

    ' Group, sub group, item class, order class, order category, sales category, royalty group and
    ' stock take group all resolve the same way: one lookup by the imported text and the ID copied
    ' only when a match comes back.
    If (Not String.IsNullOrEmpty(o.Group)) Then
      Dim refItemGroup As BusinessObjects.ItemGroup = Brinofen.Services.ItemGroupService.GetItemGroupByItemGroup(o.Group)
      If (Not refItemGroup Is Nothing) Then
        o.GroupID = refItemGroup.ItemGroupID
      End If
    End If
    If (Not String.IsNullOrEmpty(o.SubGroup)) Then
      Dim refItemSubGroup As BusinessObjects.ItemSubGroup = Brinofen.Services.ItemSubGroupService.GetItemSubGroupByItemSubGroup(o.SubGroup)
      If (Not refItemSubGroup Is Nothing) Then
        o.SubGroupID = refItemSubGroup.ItemSubGroupID
      End If
    End If
    If (Not String.IsNullOrEmpty(o.ItemClass)) Then
      Dim refItemClass As BusinessObjects.ItemClass = Brinofen.Services.ItemClassService.GetItemClassByItemClass(o.ItemClass)
      If (Not refItemClass Is Nothing) Then
        o.ItemClassID = refItemClass.ItemClassID
      End If
    End If

    If (Not String.IsNullOrEmpty(o.OrderClass)) Then
      Dim refOrderClass As BusinessObjects.OrderClass = OrderService.GetOrderClassByOrderClass(o.OrderClass)
      If (Not refOrderClass Is Nothing) Then
        o.OrderClassID = refOrderClass.OrderClassId
      End If
    End If

    If (Not String.IsNullOrEmpty(o.OrderCategory)) Then
      Dim refOrderCategory As BusinessObjects.OrderCategory = Brinofen.Services.OrderCategoryService.GetOrderCategoryByOrderCategory(o.OrderCategory)
      If (Not refOrderCategory Is Nothing) Then
        o.OrderCategoryID = refOrderCategory.OrderCategoryID
      End If
    End If

    If (Not String.IsNullOrEmpty(o.SalesCategory)) Then
      Dim refSalesCategory As BusinessObjects.ItemSalesCategory = Brinofen.Services.ItemSalesCategoryService.GetItemSalesCategoryByItemSalesCategory(o.SalesCategory)
      If (Not refSalesCategory Is Nothing) Then
        o.SalesCategoryID = refSalesCategory.ItemSalesCategoryID
      End If
    End If

    If (Not String.IsNullOrEmpty(o.RoyaltyGroup)) Then
      Dim refRoyaltyGroup As BusinessObjects.ItemRoyaltyGroup = Brinofen.Services.RoyaltyGroupService.GetItemRoyaltyGroupByItemRoyaltyGroup(o.RoyaltyGroup)
      If (Not refRoyaltyGroup Is Nothing) Then
        o.RoyaltyGroupID = refRoyaltyGroup.ItemRoyaltyGroupID
      End If
    End If

    If (Not String.IsNullOrEmpty(o.StockTakeGroup)) Then
      Dim refStockTakeGroup As BusinessObjects.Inventory.StockCount.StockTakeGroup = Brinofen.Services.StocktakeGroupService.GetStocktakeGroupByStocktakeGroup(o.StockTakeGroup)
      If (Not refStockTakeGroup Is Nothing) Then
        o.StockTakeGroupID = refStockTakeGroup.StocktakeGroupID
      End If
    End If

    ' A blank multi-order flag defaults to "N", as AutoDepleteByUPT does at the end.
    If (String.IsNullOrEmpty(o.MultiOrderItem)) Then
      o.MultiOrderItem = "N"
    End If

    ' These five existence flags are set for every record, whether or not the unit text is blank,
    ' so what they hold for a blank unit depends on CheckUnitOfMeasureExists.
    o.InventoryUnitExist = Brinofen.Services.UnitOfMeasureService.CheckUnitOfMeasureExists(o.InventoryUnit)
    o.PurchaseUnitExist = Brinofen.Services.UnitOfMeasureService.CheckUnitOfMeasureExists(o.PurchaseUnit)
    o.StockTakeOuterExist = Brinofen.Services.UnitOfMeasureService.CheckUnitOfMeasureExists(o.StockTakeOuter)
    o.StockTakeInnerExist = Brinofen.Services.UnitOfMeasureService.CheckUnitOfMeasureExists(o.StockTakeInner)
    o.StockTakeUnit4Exist = Brinofen.Services.UnitOfMeasureService.CheckUnitOfMeasureExists(o.StockTakeUnit4)

    ' A found reporting unit gets its ID; a blank one is replaced by Nothing so empty strings and
    ' missing values are stored alike.
    If (Not String.IsNullOrEmpty(o.ReportingUnit)) Then
      Dim refReportingUnit As BusinessObjects.UnitOfMeasure = Brinofen.Services.UnitOfMeasureService.GetByUomName(o.ReportingUnit, Nothing)
      If (Not refReportingUnit Is Nothing) Then
        o.ReportingUnitID = refReportingUnit.UnitOfMeasureID
      End If
    Else
      o.ReportingUnit = vbNullString
    End If
    ' This uses a plain = comparison rather than the UCase comparison used for InventoryUnitSame.
    ' The flag is only ever set to False here, never to True, so when the units differ it keeps
    ' the value the record already had.
    If (Not String.IsNullOrEmpty(o.StockTakeOuter)) Then
      If (o.InventoryUnit = o.StockTakeOuter) Then
        o.StockTakeOuterDiffenentToInventoryUnit = False
      End If
    Else
      o.StockTakeOuter = vbNullString
    End If

    ' Turns an empty string into Nothing, matching how StockTakeOuter and ReportingUnit are
    ' treated above.
    If (String.IsNullOrEmpty(o.StockTakeInner)) Then
      o.StockTakeInner = vbNullString
    End If

    ' In Visual Basic an empty or Nothing string equals another Nothing, so two blank units pass
    ' harmlessly. A duplicate inner unit is dropped, for example outer "CASE" and inner "CASE"
    ' leave inner as Nothing.
    If (o.StockTakeOuter = o.StockTakeInner) Then
      o.StockTakeInner = vbNullString
    End If

    ' The inventory-unit check runs before the duplicate checks, so the flag can be set to False
    ' even when StockTakeUnit4 is cleared next. Example: inventory "EA", outer "EA", unit 4 "EA"
    ' sets the flag False and then blanks unit 4.
    If (String.IsNullOrEmpty(o.StockTakeUnit4)) Then
      o.StockTakeUnit4 = vbNullString
    Else
      If (o.InventoryUnit = o.StockTakeUnit4) Then
        o.StockTakeUnit4DiffenentToInventoryUnit = False
      End If

      ' StockTakeUnit4 is non-empty in this branch, so a blank (Nothing) inner or outer unit never
      ' matches it. Only a real duplicate of the inner or outer unit clears it.
      If (o.StockTakeInner = o.StockTakeUnit4) Then
        o.StockTakeUnit4 = vbNullString
      End If

      If (o.StockTakeOuter = o.StockTakeUnit4) Then
        o.StockTakeUnit4 = vbNullString
      End If
    End If

    ' The vendor code text is resolved through a lookup by vendor name, and VendorID is set only
    ' on a match.
    If (Not String.IsNullOrEmpty(o.VendorCode)) Then
      Dim refVendor As BusinessObjects.Vendor = Brinofen.Services.VendorService.GetVendorByName(o.VendorCode)
      If Not refVendor Is Nothing Then
        o.VendorID = refVendor.VendorID
      End If
    End If

    If (Not String.IsNullOrEmpty(o.Brand)) Then
      Dim refBrand As BusinessObjects.Brand = Brinofen.Services.BrandService.GetByBrand(o.Brand, Nothing)
      If Not refBrand Is Nothing Then
        o.BrandID = refBrand.BrandID
      End If
    End If

    ' The sales-item link check applies only to existing items with a positive ItemID whose Status
    ' is "N" or "I" in any case, or exactly "0". For example, "i" triggers the check, but "A" or a
    ' new item with no ItemID leaves LinkedToSalesItem unset.
    If o.ItemID.HasValue Then
      If o.ItemID.Value > 0 Then
        If UCase(o.Status) = "N" OrElse
            UCase(o.Status) = "I" OrElse
            o.Status = "0" Then
          o.LinkedToSalesItem = Brinofen.Services.ItemService.CheckIfItemLinkedToSalesItem(o.ItemID.Value)
        End If
      End If
    End If

    ' A blank value defaults to "N", so downstream code sees an explicit flag rather than an empty
    ' string.
    If String.IsNullOrEmpty(o.AutoDepleteByUPT) Then
      o.AutoDepleteByUPT = "N"
    End If
    o = Nothing
  End Sub
End Class
