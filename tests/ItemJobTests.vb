Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces

' Inventory item jobs: items, their groups and classes, units, store items, locations and bills of materials.
' Seeded rows use entity ids 14500-14999 and other ids 145000-149999.
Public Class ItemJobTests

    ''' <summary>
    ''' Walks one item through insert, update, both searches, store defaults and a rename. Later
    ''' asserts read what earlier steps wrote, and the rename must come last because every earlier
    ''' lookup uses the first code.
    ''' </summary>
    <Fact>
    Public Sub NewItemIsSavedFoundByItsCodeAndReadBack()
        ' The LIKE pattern also matches T14501, the code given by the rename, so a rerun can
        ' insert T14500 again and the description search finds one row. Entity 14500 is ensured
        ' because the EntityItem row checked later is keyed by it.
        Sql("DELETE FROM Item WHERE ItemCode LIKE 'T1450%'; REPLACE INTO Entity (EntityID) VALUES (14500)")
        Dim id = ItemService.InsertItem("T14500")
        Dim items = IoC.Resolve(Of IItemService)()
        Dim item = items.GetByItemID(id)
        item.Description = "Oat milk T14500"
        item.InventoryUnit = "L"
        item.GroupID = 145000
        item.ItemType = "Regular"
        Assert.Equal(1, ItemService.Update(item))
        ' GroupID goes through CStr so both arrays are String arrays, which Assert.Equal compares
        ' element by element.
        Assert.Equal({"Oat milk T14500", "L", "145000"}, {items.GetByItemID(id).Description, items.GetByItemID(id).InventoryUnit, CStr(items.GetByItemID(id).GroupID)})
        ' The search text is part of the new description. Single() throws on zero or several rows,
        ' so the cleanup above keeps this to the one inserted item.
        Assert.Equal(id, CLng(ItemService.SearchByCodeAndDescription("milk T1450").Tables(0).Rows.Cast(Of DataRow)().Single()("ItemID")))
        Assert.Equal(id, items.GetItemIDByItemCode("T14500"))
        ' UpdateEntityItem is set, and the SQL check two lines down expects entity 14500's
        ' EntityItem row to carry the purchase unit, cost and in-use flag too.
        ItemService.UpdateDefaultStoreItemSettings(New DefaultStoreItemSettings With {.ItemID = id, .InventoryUnitCost = 2.5D, .PurchaseUnit = "CASE", .StocktakeUnit1 = "CASE", .ReportingUnitID = 3, .InUse = True, .UpdateEntityItem = True})
        Assert.Equal("CASE", ItemService.GetItemDefaultStoreItemSettings(id).PurchaseUnit)
        ' CONCAT_WS prints the decimal cost with four places and the flag as a number, so 2.5 and
        ' True come back as "2.5000" and "1".
        Assert.Equal("CASE 2.5000 1", Sql($"SELECT CONCAT_WS(' ', PurchaseUnit, InventoryUnitCost, InUse) FROM EntityItem WHERE EntityID = 14500 AND ItemID = {id}"))
        Assert.Equal(id, ItemService.GetByItemCode_Reader("T14500").ItemID)
        item.ItemCode = "T14501"
        ItemService.Update(item)
        Assert.Null(ItemService.GetByItemCode_Reader("T14500")) ' a renamed item is no longer found by its old code
    End Sub

    <Fact>
    Public Sub UnknownItemCodeGivesNoItem()
        ' Codes with the T14599 prefix are in this file's range but are never inserted. An unknown
        ' code gives id 0 and a False existence check rather than an error.
        Assert.Equal(0L, IoC.Resolve(Of IItemService)().GetItemIDByItemCode("T14599 none"))
        Assert.False(ItemService.CheckIfItemCodeExists("T14599 none"))
    End Sub

    <Fact>
    Public Sub GroupSubGroupAndRoyaltyGroupAreAddedAndRenamed()
        ' Clearing the T1451 prefix in all three tables lets each insert below return 1 on every
        ' run.
        Sql("DELETE FROM ItemGroup WHERE ItemGroup LIKE 'T1451%'; DELETE FROM ItemSubGroup WHERE ItemSubGroup LIKE 'T1451%'; DELETE FROM ItemRoyaltyGroup WHERE ItemRoyaltyGroup LIKE 'T1451%'")
        Assert.Equal(1, ItemGroupService.Insert(New ItemGroup With {.ItemGroup = "T14510 Dairy", .Description = "Milk"}))
        ' The group is read back by name to learn its generated id, which Update and
        ' GetItemGroupById need.
        Dim group = ItemGroupService.GetItemGroupByItemGroup("T14510 Dairy")
        group.Description = "Milk and cheese"
        Assert.Equal(1, ItemGroupService.Update(group))
        Assert.Equal("Milk and cheese", ItemGroupService.GetItemGroupById(group.ItemGroupID).Description)
        Assert.Equal(1, ItemSubGroupService.Insert(New ItemSubGroup With {.ItemSubGroup = "T14511 Cheese", .Description = "Hard"}))
        Assert.True(ItemSubGroupService.CheckItemSubGroupExists("T14511 Cheese", 0))
        Assert.Equal(1, RoyaltyGroupService.InsertItemRoyaltyGroup(New ItemRoyaltyGroup With {.ItemRoyaltyGroup = "T14512 Standard"}))
        Assert.NotNull(RoyaltyGroupService.GetItemRoyaltyGroupByItemRoyaltyGroup("T14512 Standard"))
    End Sub

    <Fact>
    Public Sub UnknownGroupNameIsNotFound()
        Assert.False(ItemGroupService.CheckItemGroupExists("T14519 none"))
        ' An unknown name gives Nothing, not an exception.
        Assert.Null(ItemGroupService.GetItemGroupByItemGroup("T14519 none"))
    End Sub

    <Fact>
    Public Sub ItemClassIsAddedAndUpdatedAndTheCountsSortOrderAndKpiCategoryAreKept()
        ' The EntityItem row is seeded so the sort-order update below has a row to change. The
        ' T1452 prefix covers the class both before and after its rename.
        Sql("DELETE FROM ItemClass WHERE ItemClass LIKE 'T1452%'; DELETE FROM KPICategory WHERE KPICategory LIKE 'T1452%'; REPLACE INTO EntityItem (EntityID, ItemID) VALUES (14520, 145200)")
        Assert.Equal(1, ItemClassService.Insert("T14520 Buns", "Bread buns", "EA", "EA", "EA", 1, 0.4, 0))
        Dim itemClass = ItemClassService.GetItemClassByItemClass("T14520 Buns")
        ' Renames T14520 to T14521 while keeping the same ItemClassID.
        Assert.Equal(1, ItemClassService.Update(itemClass.ItemClassID, "T14521 Rolls", "Bread rolls", "EA", "EA", "EA", 1, 0.5, 0, 0, 0))
        Assert.Equal("T14521 Rolls", ItemClassService.GetByItemClassID(itemClass.ItemClassID).ItemClass)
        ' Exists ignores the row whose id is passed. With 0 nothing is ignored, so the renamed
        ' class counts; passing its own id leaves no match, which lets a class keep its own name
        ' on update.
        Assert.True(ItemClassService.Exists(0, "T14521 Rolls"))
        Assert.False(ItemClassService.Exists(itemClass.ItemClassID, "T14521 Rolls"))
        Assert.Equal(1, StocktakeGroupService.UpdateStockTakeSortOrder(14520, 145200, 7))
        Assert.Equal(7, Sql("SELECT StockTakeSortOrder FROM EntityItem WHERE EntityID = 14520 AND ItemID = 145200"))
        Assert.Equal(1, KPISetupService.Category_Insert("T14522 Drinks"))
        Assert.Contains("T14522 Drinks", KPISetupService.KPICategory_ListAll().Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("KPICategory"))))
    End Sub

    <Fact>
    Public Sub UnitConversionConvertsQuantitiesBothWaysAndToTheDisplayUnit()
        ' Removing the unit and its conversion lets both inserts below return 1 on rerun.
        Sql("DELETE FROM UnitOfMeasure WHERE UomName = 'T14530'; DELETE FROM Unit WHERE sFromUnit_cd = 'T14530'")
        Dim uomId As Short
        ' uomId starts at 0 and is filled by the insert; the next line looks the row up by it.
        Assert.Equal(1, UnitOfMeasureService.InsertUnitOfMeasure("T14530", "Crate of 12", uomId))
        Assert.Equal("T14530", Sql($"SELECT UomName FROM UnitOfMeasure WHERE UnitOfMeasureID = {uomId}"))
        Assert.Equal(1, UnitService.InsertUnit("T14530", "EA", 12))
        ' Only the one conversion row, T14530 to EA by 12, exists. 2 crates × 12 = 24 EA, and the
        ' reverse direction divides by the same factor, 36 / 12 = 3.
        Assert.Equal({24.0, 3.0}, {UnitService.ConvertQuantity("T14530", "EA", 2), UnitService.ConvertQuantity("EA", "T14530", 36)})
        Dim quantities As New ItemQty With {.BaseUnit = "EA", .DisplayUnit = "T14530", .fAvailable_qty = 30D}
        ' The ItemQty is changed in place: 30 EA available in the base unit becomes 30 / 12 = 2.5
        ' in the display unit.
        UOMConvertibleService.ConvertToDisplayUnits(quantities, 1)
        Assert.Equal(2.5D, quantities.fAvailable_qty)
    End Sub

    <Fact>
    Public Sub QuantityInUnitsWithoutAConversionComesBackAsZero()
        ' With no conversion row for the pair, the result is 0 rather than the 5 passed in.
        Assert.Equal(0.0, UnitService.ConvertQuantity("T14539 box", "T14539 bag", 5))
    End Sub

    <Fact>
    Public Sub StoreItemShowsItsOnHandFromTheLedgerAndTakesOrderedQuantities()
        ' The ledger and ItemQty rows for entity 14540 are cleared, so on-hand comes only from the
        ' two transactions below.
        Sql("DELETE FROM InventoryTransaction WHERE EntityID = 14540; DELETE FROM ItemQty WHERE EntityID = 14540; REPLACE INTO EntityItem (EntityID, ItemID, InventoryUnit, InventoryUnitCost) VALUES (14540, 145400, 'KG', 3)")
        Assert.Equal("KG", IoC.Resolve(Of IEntityItemService)().GetByEntityIDItemID(14540, 145400).InventoryUnit)
        InventoryService.AddProduction(14540, 145400, #12/14/2026 8:00:00 AM#, #12/14/2026#, #12/15/2026#, 10, 30D)
        InventoryService.DeductSale(14540, 145400, #12/14/2026 9:00:00 AM#, #12/14/2026#, #12/15/2026#, 4, 20D, 12D)
        ' 10 produced minus 4 sold gives 6 on hand.
        Assert.Equal(6.0, ItemQtyService.GetItemOnHandQty(14540, 145400))
        ' The ItemQty row was deleted above. CheckAndAdd is called before the on-order increases,
        ' which then report one row changed.
        ItemQtyService.CheckAndAdd(14540, 145400)
        Assert.Equal(1, ItemQtyService.OnOrderIncreaseByEntity(14540, 145400, 5))
        ItemQtyService.OnOrderIncreaseByEntity(14540, 145400, 2.5)
        ' The increases add up rather than replace: 5 + 2.5 = 7.5.
        Assert.Equal(7.5, Sql("SELECT fOnOrder_qty FROM ItemQty WHERE EntityID = 14540 AND ItemID = 145400"))
        Assert.Equal(6D, ItemQtyService.GetItemQty(14540, 145400).fAvailable_qty)
    End Sub

    <Fact>
    Public Sub LocationsItemsKeepTheirTravelPathOrder()
        ' Sql returns the batch's last scalar, so location holds the id generated for the new
        ' EntityLocation. The two items are REPLACEd so the location rows can refer to them.
        Dim location As Long = Sql("DELETE FROM EntityLocation WHERE EntityID = 14550; REPLACE INTO Item (ItemID, ItemCode, Description) VALUES (145500, 'T145500', 'Flour'), (145501, 'T145501', 'Sugar'); " &
            "INSERT INTO EntityLocation (EntityID, LocationType) VALUES (14550, 'Dry store'); SELECT LAST_INSERT_ID()")
        ' Renders the rows as "ItemID:TravelPath" in the order the service returns them, so each
        ' assert checks the ordering as well as the values.
        Dim travelPath = Function() String.Join(",", EntityLocationItemService.ListForTravelPath(14550, location, 0, 0, 0).Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) $"{r("ItemID")}:{r("TravelPath")}"))
        Assert.Equal(1, EntityLocationItemService.Insert(14550, location, 145500, 0))
        Assert.Equal(1, EntityLocationItemService.Insert(14550, location, 145501, -1))
        ' Flour went in at 0. Inserting sugar with -1 put sugar at 0 and moved flour to 1.
        Assert.Equal("145501:0,145500:1", travelPath())
        Assert.Equal(1, EntityLocationItemService.UpdateStockTakeTravelPath(location, 145501, 4))
        ' Only sugar changes. Flour stays at 1, and the list is ordered by path, so flour now
        ' comes first.
        Assert.Equal("145500:1,145501:4", travelPath())
        Dim sugar As Long = Sql($"SELECT EntityLocationItemID FROM EntityLocationItem WHERE EntityLocationID = {location} AND ItemID = 145501")
        Assert.Equal(4, EntityLocationItemService.GetByEntityLocationItemID(sugar).TravelPath)
        Assert.Equal(1, EntityLocationItemService.Delete(14550, sugar))
        ' Deleting sugar leaves flour at 1; the remaining rows are not renumbered.
        Assert.Equal("145500:1", travelPath())
    End Sub

    <Fact>
    Public Sub ItemsActivityDeliveriesWasteTransfersAndRecipeUsageAreListedForTheDatesPeriodOrCounts()
        ' Period 3 of fiscal year 2034 is one week. Clearing the ledger, the counts and that
        ' year's periods makes the activity and period lookups see only what this test adds.
        Sql("DELETE FROM InventoryTransaction WHERE EntityID = 14560; DELETE FROM TransactionStockCountLocation WHERE EntityID = 14560; DELETE FROM PeriodDetail WHERE sFiscalyear = '2034'; " &
            "INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES ('2034', 3, '2034-03-06', '2034-03-12'); REPLACE INTO Item (ItemID, StocktakeUnit1) VALUES (145600, 'CASE')")
        ' Every purchase costs 2 per unit, and its apply and business days are the date part of
        ' its time.
        Dim purchase = Sub(time As Date, quantity As Double) InventoryService.AddPurchase(14560, 145600, time, time.Date, time.Date, quantity, 2D * quantity, "Ann", 0, 2D, 2D, "")
        ' This purchase falls before the period, so it only feeds the Beginning balance of 10
        ' units costing 20.
        purchase(#3/5/2034 9:00:00 AM#, 10)
        purchase(#3/7/2034 9:00:00 AM#, 6)
        InventoryService.DeductWaste(14560, 145600, #3/8/2034 1:00:00 PM#, #3/8/2034#, #3/8/2034#, 2, 4D)
        ' This purchase falls on the period's last day in the afternoon and still counts, so the
        ' end date covers the whole day.
        purchase(#3/12/2034 3:00:00 PM#, 4)
        ' The entries from here to the sale fall after the period. They are left out of the
        ' activity and are used by the per-day lists at the end.
        purchase(#3/13/2034 9:00:00 AM#, 1)
        InventoryService.TransferIn(14560, 145600, #3/13/2034 10:00:00 AM#, #3/13/2034#, #3/13/2034#, 3, 6D, 2D, 2D)
        InventoryService.TransferOut(14560, 145600, #3/13/2034 11:00:00 AM#, #3/13/2034#, #3/13/2034#, 1.5, 3D)
        InventoryService.DeductSale(14560, 145600, #3/13/2034 12:00:00 PM#, #3/13/2034#, #3/13/2034#, 2.5, 10D, 5D)
        ' On a multi-row insert LAST_INSERT_ID returns the first row's id, so the two counts are
        ' counts and counts + 1, and the waste falls between their apply times.
        Dim counts As Long = Sql("INSERT INTO TransactionStockCountLocation (EntityID, ApplyDate) VALUES (14560, '2034-03-06 06:00'), (14560, '2034-03-09 06:00'); SELECT LAST_INSERT_ID()")
        Dim activity = ItemService.GetActivityByItemId(14560, 145600, #3/6/2034#, #3/12/2034#)
        ' Quantity runs 10 + 6 − 2 + 4 = 18 and cost runs 20 + 12 − 4 + 8 = 36. Waste shows a
        ' negative quantity but a positive cost, which the ending subtracts.
        Assert.Equal({"Beginning 10 20", "Purchase 6 12", "Waste -2 4", "Purchase 4 8", "Ending 18 36"}, activity.Select(Function(a) $"{a.ActivityType} {a.Quantity} {a.Cost:0.##}"))
        Assert.Equal("CASE", activity.First().StockTakeUnit1)
        ' Only the two purchases inside period 3 count as deliveries; the 10 before it and the 1
        ' after it do not.
        Assert.Equal({6.0, 4.0}, ItemService.GetDeliveriesByItemIdAndFiscalPeriod(14560, 145600, "2034", 3).Select(Function(d) d.Quantity))
        Assert.Equal(2.0, ItemService.GetWasteByItemIdStockCountId(14560, 145600, counts, counts + 1).Single().Quantity)
        ' Each per-day list has exactly one row on that day. The sale comes back as recipe usage.
        Assert.Equal({3.0, 1.5, 2.5}, {ItemService.GetTransferInByItemId(14560, 145600, #3/13/2034#, #3/13/2034#).Single().Quantity, ItemService.GetTransferOutByItemId(14560, 145600, #3/13/2034#, #3/13/2034#).Single().Quantity, ItemService.GetRecipeUsageByItemId(14560, 145600, #3/13/2034#, #3/13/2034#).Single().Quantity})
    End Sub

    <Fact>
    Public Sub ItemsAreSetUpAtSeveralStoresKeepingWhatIsNotGivenAndTheStoresBomCostFollows()
        ' Store 14570 already stocks item 145700 at cost 9 with Waste set. BOM 145702 yields 2 and
        ' uses 4 of item 145700.
        Sql("REPLACE INTO Entity (EntityID, EntityTypeID) VALUES (14570, 0), (14571, 0); DELETE FROM EntityItem WHERE EntityID IN (14570, 14571); DELETE FROM ItemQty WHERE EntityID IN (14570, 14571); " &
            "DELETE FROM ItemBOM WHERE BOMID = 145702; REPLACE INTO Item (ItemID, ItemType, BOMQty) VALUES (145700, 'Regular', NULL), (145701, 'Regular', NULL), (145702, 'BOM', 2); " &
            "INSERT INTO ItemBOM (BOMID, ItemID, InventoryUnitAmount) VALUES (145702, 145700, 4); INSERT INTO EntityItem (EntityID, ItemID, InventoryUnitCost, Waste) VALUES (14570, 145700, 9, TRUE)")
        ' Passing MinValue of the parameter's type leaves that field as it stands. The existing
        ' row below keeps its Waste flag through the update.
        Dim keep = Integer.MinValue
        Assert.True(ItemService.SetupMultiStores("145700,145701", "14570,14571", 1.5D, 1, keep, keep, keep, keep, keep, 1, keep, keep, Double.MinValue, keep, keep, Double.MinValue, keep, Short.MinValue, Short.MinValue, Date.MinValue, Date.MinValue) > 0)
        ' Every item/store pair gets cost 1.5 and InUse 1. New rows have NULL Waste, which
        ' COALESCE turns into '', and CONCAT_WS still adds the space before it.
        Assert.Equal("14570 145700 1.5000 1 1,14570 145701 1.5000 1 ,14571 145700 1.5000 1 ,14571 145701 1.5000 1 ", Sql("SELECT GROUP_CONCAT(CONCAT_WS(' ', EntityID, ItemID, InventoryUnitCost, InUse, COALESCE(Waste, '')) ORDER BY EntityID, ItemID) FROM EntityItem WHERE EntityID IN (14570, 14571)"))
        ItemService.SetupMultiStoresItemQty("145700", "14570,14571", 10, Double.MinValue, Double.MinValue, 3)
        ' The Double.MinValue arguments left MinLevel_qty NULL on both stores' rows, while
        ' build-to 10 and reorder 3 were written.
        Assert.Equal("14570 10 3,14571 10 3", Sql("SELECT GROUP_CONCAT(CONCAT_WS(' ', EntityID, BuildToLevel_qty, ReorderLevel_qty) ORDER BY EntityID) FROM ItemQty WHERE ItemID = 145700 AND MinLevel_qty IS NULL"))
        ItemService.SyncEntityBOMCostings()
        ' The store's BOM cost is 4 units × 1.5 / yield 2 = 3.
        Assert.Equal(3.0, Sql("SELECT InventoryUnitCost FROM ItemBOMEntity WHERE EntityID = 14570 AND BOMID = 145702"))
    End Sub

    <Fact>
    Public Sub BomCostRollsUpFromItsLinesIntoTheBomsThatUseItAndExplodesToItsItems()
        Sql("DELETE FROM ItemBOM WHERE BOMID IN (145800, 145801); REPLACE INTO Item (ItemID, ItemType, InventoryUnit, InventoryUnitCost, BOMQty, InventoryUpdateMethod) VALUES " &
            "(145800, 'BOM', 'EA', 0, 2, 'Sales'), (145801, 'BOM', 'KG', 0, 1, 'Sales'), (145802, 'Regular', 'KG', 4, NULL, NULL), (145803, 'Regular', 'EA', 0.5, NULL, NULL)")
        ' BOM 145801 uses 1 KG of item 145802; BOM 145800 uses 0.5 KG of BOM 145801 and 2 EA of
        ' item 145803.
        Assert.Equal(1, ItemBOMService.InsertBOMItem(145801, 145802, "KG", 1, 4, 0, "", Integer.MinValue, 9, 0))
        ItemBOMService.InsertBOMItem(145800, 145801, "KG", 0.5, 0, 10, "", Integer.MinValue, 9, 0)
        ItemBOMService.InsertBOMItem(145800, 145803, "EA", 2, 0.5, 0, "", Integer.MinValue, 9, 0)
        ' The cost is changed directly in the table, so only UpdateCostsWithBOM can carry it into
        ' the BOMs.
        Sql("UPDATE Item SET InventoryUnitCost = 6 WHERE ItemID = 145802")
        ItemBOMService.UpdateCostsWithBOM(145801)
        ' 145801: 1 × 6 / 1 = 6. 145800: the 0.5 KG line gives 3, raised by the 10 passed for it
        ' to 3.3; adding 2 × 0.5 gives 4.3, and 4.3 / 2 = 2.15. DESC ordering lists 145801 first.
        Assert.Equal("6.0000 2.1500", Sql("SELECT GROUP_CONCAT(InventoryUnitCost ORDER BY ItemID DESC SEPARATOR ' ') FROM Item WHERE ItemID IN (145800, 145801)"))
        ' Exploding BOM 145800 replaces the nested BOM with its own item, so only regular items
        ' remain. The result is sorted because the service's order is not asserted.
        Assert.Equal({145802L, 145803L}, ItemBOMService.GetExplodedBomItemsForItem(145800, 14580).Select(Function(i) i.ItemID).OrderBy(Function(i) i))
    End Sub

    <Fact>
    Public Sub BomIngredientsAreReadOnceThenServedFromTheCacheUntilItIsUpdated()
        Sql("DELETE FROM ItemBOM WHERE BOMID = 145900; REPLACE INTO Item (ItemID, ItemType, InventoryUnit, BOMQty, InventoryUpdateMethod) VALUES (145900, 'BOM', 'EA', 1, 'Sales'), (145901, 'Regular', 'KG', NULL, NULL), (145902, 'Regular', 'EA', NULL, NULL); " &
            "INSERT INTO ItemBOM (BOMID, ItemID, InventoryUnit, InventoryUnitAmount) VALUES (145900, 145901, 'KG', 0.25)")
        ' Reads BOM 145900's ingredients through the cache, handing over the reader used on a miss
        ' and the cache's get and insert functions.
        Dim list = Function() IngredientsService.ListIngredientsWithCache(145900, 14590, 9, AddressOf ItemData.qryMMSItemBOM_ListIngredients_Reader, AddressOf ServiceCache.GetBomCache, AddressOf ServiceCache.InsertBomCache, IIngredients.IngredientsType.BOM).Cast(Of ItemBOM)().Select(Function(i) i.ItemID)
        ' The first read comes from the reader and lists the BOM itself before its one line.
        Assert.Equal({145900L, 145901L}, list())
        Sql("INSERT INTO ItemBOM (BOMID, ItemID, InventoryUnit, InventoryUnitAmount) VALUES (145900, 145902, 'EA', 1)")
        ' The line added directly in the table is not seen, so this call was served from the
        ' cache.
        Assert.Equal({145900L, 145901L}, list())
        Dim fresh As New IngredientsCache(True, New List(Of IIngredients) From {New ItemBOM With {.ItemID = 145902, .BOMID = 145900, .ItemType = "Regular"}}, IIngredients.IngredientsType.BOM)
        IngredientsService.UpdateBOMIngredientsCache(New Dictionary(Of Long, IngredientsCache) From {{145900, fresh}})
        ' After the cache entry is replaced, the call returns exactly what the cache holds,
        ' without the BOM's own id that the first read included.
        Assert.Equal({145902L}, list())
    End Sub

End Class
