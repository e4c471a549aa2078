Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Services.Sales
Imports UpdateStatus = Brinofen.BusinessObjects.EntitySalesItemUpdate.EntitySalesItemUpdateStatus

' Sales items, recipes and pricing, each through the program's own entry; rows seeded here
' (entity ids 20000-20999, other ids 200000-209999).
Public Class SalesItemJobTests

    <Fact>
    Public Sub SalesItemBreakIsSavedChangedAndListedUnderItsType()
        ' Each test first deletes the rows it seeds, by its own ids, so a rerun starts from the
        ' same data and the counts and one-element lists asserted below still hold.
        Sql("DELETE FROM SalesItemBreak WHERE SalesItemBreakTypeID = 200000")
        Dim break As New SalesItemBreak With {.SalesItemBreakTypeID = 200000, .SalesItemID = 200001, .Quantity1 = 1D, .Quantity2 = 6D}
        ' Insert, update and delete return the number of rows they affected, so 1 means exactly
        ' this break was written.
        Assert.Equal(1, SalesItemBreakService.InsertSalesItemBreak(break))
        break.Quantity2 = 12D
        Assert.Equal(1, SalesItemBreakService.UpdateSalesItemBreak(break))
        Assert.Equal(12D, SalesItemBreakService.GetSalesItemBreak(200000, 200001).Quantity2)
        Assert.Equal({200001L}, SalesItemBreakService.ListSalesItemBreaksByType(200000).Select(Function(b) b.SalesItemID))
        Assert.Equal(1, SalesItemBreakService.DeleteSalesItemBreak(break))
    End Sub

    <Fact>
    Public Sub UnknownSalesItemBreakIsNothing()
        ' The 209999 end of the file's id range is never seeded, so this pair has no row and the
        ' get returns Nothing rather than throwing.
        Assert.Null(SalesItemBreakService.GetSalesItemBreak(200000, 209999))
    End Sub

    <Fact>
    Public Sub PromotionListsTheSalesItemsAddedToIt()
        ' Both sales items are seeded with descriptions because the promotion list reports
        ' Description, while the promotion insert is given only the two ids.
        Sql("DELETE FROM PromotionSalesItem WHERE PromotionID = 200010; DELETE FROM SalesItem WHERE SalesItemID IN (200011, 200012);
             INSERT INTO SalesItem (SalesItemID, ItemCode, Description) VALUES (200011, 'SI200011', 'Latte'), (200012, 'SI200012', 'Mocha')")
        Assert.Equal(1, PromotionService.PromotionSalesItem_Insert(200010, 200012))
        Assert.Equal(1, PromotionService.PromotionSalesItem_Insert(200010, 200011))
        ' Deleting the first-added item leaves only Latte, so the list shows that the delete
        ' removes just the pair it is given.
        Assert.Equal(1, PromotionService.PromotionSalesItem_Delete(200010, 200012))
        Assert.Equal({"Latte"}, PromotionService.ListPromotionSalesItem(200010).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("Description")))
    End Sub

    <Fact>
    Public Sub RevenueCentreIsAddedFoundByNameAndIdAndIsTheDefault()
        Sql("DELETE FROM RevenueCentre WHERE RevenueCentre LIKE 'RC 2000%'; UPDATE RevenueCentre SET IsDefault = FALSE")
        Dim id As Byte
        ' The Byte id is passed to the insert and afterwards used as the new row's key by every
        ' later call, so the insert is expected to fill it.
        RevenueCentreService.InsertRevenueCentre("RC 200020", False, False, id)
        Assert.Equal(1, RevenueCentreService.UpdateRevenueCentre(id, "RC 200020", True, True))
        Assert.NotNull(RevenueCentreService.GetByID(id))
        Assert.Equal(id, RevenueCentreService.GetByRevenueCentre("RC 200020").RevenueCentreID)
        Assert.NotNull(RevenueCentreService.GetDefault())
        Assert.Equal("1 1", Sql($"SELECT CONCAT(IsDefault, ' ', ExcludeFromTransactionCount) FROM RevenueCentre WHERE RevenueCentreID = {id}"))
        ' The delete is by name, not by the id the other calls use.
        Assert.Equal(1, RevenueCentreService.DeleteRevenueCentre("RC 200020"))
        Assert.Null(RevenueCentreService.GetDefault())
    End Sub

    <Fact>
    Public Sub UnknownRevenueCentreIsNothing()
        ' A name outside every seeded row gives Nothing.
        Assert.Null(RevenueCentreService.GetByRevenueCentre("RC 209999"))
    End Sub

    <Fact>
    Public Sub StoresSalesItemTaxRateIsTheSumOfItsCodesUntilTheStoreAltersThem()
        Sql("DELETE FROM EntitySalesItemTaxCode WHERE EntityID = 20000; DELETE FROM TaxCode WHERE TaxCodeID IN (200030, 200031);
             INSERT INTO TaxCode (TaxCodeID, Tax) VALUES (200030, 0.1), (200031, 0.05)")
        ' The sales item argument is a comma-separated list: code 200030 is attached to both
        ' 200040 and 200041 at store 20000.
        EntitySalesItemTaxCodeService.AddTaxCode(20000, "200030", "200040,200041", 1, 1)
        ' Code 200031 goes onto 200040 only, so 200040 carries both codes and 200041 one.
        EntitySalesItemTaxCodeService.AddTaxCode(20000, "200031", "200040", 0, 1)
        ' 0.1 + 0.05 = 0.15 for the item with both codes, compared to 4 decimal places because the
        ' rates are Doubles.
        Assert.Equal(0.15, EntitySalesItemTaxCodeService.GetTaxRateFromCache(20000, 200040, 1, Nothing), 4)
        EntitySalesItemTaxCodeService.AlterTaxCode(20000, "200031")
        ' Item 200041 had only 0.1 before the alteration; it now has 0.05, and passing Nothing
        ' instead of 1 in the third argument gives the same rate.
        Assert.Equal(0.05, EntitySalesItemTaxCodeService.GetTaxRateFromCache(20000, 200041, Nothing, Nothing), 4)
        Assert.Equal(0.05, EntitySalesItemTaxCodeService.GetTaxRateFromCache(20000, 200040, 1, Nothing), 4)
    End Sub

    <Fact>
    Public Sub SalesItemWithoutTaxCodesHasNoTax()
        ' An item with no tax codes gives a rate of exactly 0.0, not Nothing or an error, so no
        ' precision argument is needed.
        Assert.Equal(0.0, EntitySalesItemTaxCodeService.GetTaxRateFromCache(20000, 209999, 1, Nothing))
    End Sub

    <Fact>
    Public Sub PriceUpdateIsQueuedSentOnceDueAndOverriddenByALaterOne()
        Sql("DELETE FROM EntitySalesItemUpdate WHERE EntityID = 20001")
        ' Every update this test queues is a PreApplied price change for store 20001 and item
        ' 200050 on the given day; the insert returns a Boolean.
        Dim insert = Function(day As Date, price As Decimal) EntitySalesItemUpdateService.Insert(20001, 200050, day, UpdateStatus.PreApplied, Global.Brinofen.BusinessObjects.EntitySalesItemUpdate.EntitySalesItemUpdateType.Price, price, Nothing, Nothing)
        Assert.True(insert(#12/14/2026#, 4.5D))
        Assert.True(insert(#12/20/2026#, 4.8D))
        Assert.True(EntitySalesItemUpdateService.SetUpdateStatusToSend(20001, 200050, UpdateStatus.PreApplied, UpdateStatus.Send, #12/15/2026#))
        ' SalesUnitPrice is Nullable, hence .Value; a price update always carries one here.
        Assert.Equal({4.5D}, EntitySalesItemUpdateService.ListForEntityByStatus(20001, UpdateStatus.Send).Select(Function(u) u.SalesUnitPrice.Value))
        Assert.True(EntitySalesItemUpdateService.UpdateStatusByEntityItemDate(20001, 200050, UpdateStatus.Pending, UpdateStatus.PreApplied, UpdateStatus.Overridden, #12/21/2026#))
        Assert.Equal({#12/20/2026#}, EntitySalesItemUpdateService.ListExceptStatusByDateRange(20001, #12/1/2026#, #12/31/2026#, UpdateStatus.Send).Select(Function(u) u.ApplyDate))
    End Sub

    <Fact>
    Public Sub NewSalesItemReachesEveryStoreAndOneStoresPricesAreClonedToAnother()
        ' REPLACE makes sure both stores exist without failing when they already do; the master
        ' item carries price 3.5 for the insert to copy.
        Sql("REPLACE INTO Entity (EntityID) VALUES (20010), (20011); DELETE FROM EntitySalesItem WHERE SalesItemID = 200060; DELETE FROM SalesItem WHERE SalesItemID = 200060;
             INSERT INTO SalesItem (SalesItemID, ItemCode, Description, SalesUnitPrice, SalesUnitCost) VALUES (200060, 'SI200060', 'Scone', 3.5, 1.2)")
        EntitySalesItemService.InsertBySalesItem(200060)
        ' The prices come back with four decimals because the query returns the stored column
        ' value as text.
        Assert.Equal("3.5000 3.5000", Sql("SELECT GROUP_CONCAT(SalesUnitPrice ORDER BY EntityID SEPARATOR ' ') FROM EntitySalesItem WHERE SalesItemID = 200060 AND EntityID IN (20010, 20011)"))
        Sql("UPDATE EntitySalesItem SET SalesUnitPrice = 3.9, POSDepartmentID = 200061 WHERE EntityID = 20010 AND SalesItemID = 200060")
        ' At least 1, not exactly 1, because the clone copies every item store 20010 has, not only
        ' this test's item.
        Assert.True(EntitySalesItemService.ClonePOSDepartmentIDandSalesPrice(20010, 20011) >= 1)
        ' Store 20011 now carries store 20010's 3.9 and department 200061 instead of the 3.5
        ' copied from the master.
        Assert.Equal("3.9000 200061", Sql("SELECT CONCAT(SalesUnitPrice, ' ', POSDepartmentID) FROM EntitySalesItem WHERE EntityID = 20011 AND SalesItemID = 200060"))
    End Sub

    <Fact>
    Public Sub StoresSalesItemsAreSearchedPricedForThePosAndCopiedToAnotherStore()
        ' Two Flat items share group 340064, one Standard and one Combo, and Flan sits in group
        ' 340065; at store 34060 Flat bread is not in use and only Flat white has a tax code, of
        ' 0.1.
        Sql("REPLACE INTO Entity (EntityID) VALUES (34060), (34061), (34062); DELETE FROM EntitySalesItem WHERE EntityID IN (34060, 34061, 34062); DELETE FROM EntitySalesItemTaxCode WHERE EntityID = 34060;
             DELETE FROM SalesItem WHERE SalesItemID BETWEEN 340060 AND 340062; DELETE FROM TaxCode WHERE TaxCodeID = 340063;
             INSERT INTO SalesItem (SalesItemID, ItemCode, Description, `Type`, GroupID) VALUES (340060, 'Q340060', 'Flat white', 'Standard', 340064), (340061, 'Q340061', 'Flat bread', 'Combo', 340064), (340062, 'Q340062', 'Flan', 'Standard', 340065);
             INSERT INTO EntitySalesItem (EntityID, SalesItemID, SalesUnitPrice, InUse) VALUES (34060, 340060, 4, TRUE), (34060, 340061, 6, FALSE), (34060, 340062, 5, TRUE);
             INSERT INTO TaxCode (TaxCodeID, Tax) VALUES (340063, 0.1); INSERT INTO EntitySalesItemTaxCode (EntityID, SalesItemID, TaxCodeID) VALUES (34060, 340060, 340063)")
        ' With 0 in the second argument the search returns both Flat items, including the unused
        ' Flat bread, with Flat bread first; the final 2 caps the count.
        Assert.Equal({340061L, 340060L}, EntitySalesItemService.ListByEntityIDBySearchTopNumber(34060, 0, 0, "Flat", 2).Select(Function(i) i.SalesItemID))
        ' With 1 in the second argument Flat bread drops out, leaving the in-use Flat white.
        Assert.Equal({340060L}, EntitySalesItemService.ListByEntityIDBySearchTopNumber(34060, 1, 0, "Flat", 2).Select(Function(i) i.SalesItemID))
        ' The text Q34006 begins all three item codes; the group leaves out Flan and the type
        ' leaves out the Standard Flat white, so only the Combo code remains.
        Assert.Equal({"Q340061"}, EntitySalesItemService.ListByGroupSearchType(34060, 340064, "Q34006", "Combo").Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("ItemCode")))
        Assert.True(EntitySalesItemService.UpdateSalesUnitPrice(34060, 340060, 4.2D))
        Dim pos = EntitySalesItemService.GetByEntityIdSalesItemIdForPOS(34060, 340060)
        ' The POS read carries the new 4.2 price and the 0.1 rate of the seeded tax code; the 0.0#
        ' format keeps the comparison free of column scale.
        Assert.Equal("4.2 0.1", $"{pos.SalesUnitPrice:0.0#} {pos.GST:0.0#}")
        ' The target store is passed as text; store 34060's items are copied to 34061.
        EntitySalesItemService.SetEntitySalesItemDefault(34060, "34061")
        EntitySalesItemService.SetEntitySalesItemTaxCodeDefault(34060, "34061")
        ' Store 34061 receives all three items, the unused one included, and the one tax code row.
        Assert.Equal("3 1", Sql("SELECT CONCAT(COUNT(*), ' ', (SELECT COUNT(*) FROM EntitySalesItemTaxCode WHERE EntityID = 34061)) FROM EntitySalesItem WHERE EntityID = 34061"))
        ' Given a transaction, the copy and the lists run in it: they see its change and are undone with it.
        Dim transaction = Global.Brinofen.Data.DataUtility.BeginTransaction()
        ' Copying to store 34062 inside the transaction reports 3 rows, one per item of store
        ' 34060.
        Assert.Equal(3, EntitySalesItemService.SetEntitySalesItemDefault(34060, "34062", transaction))
        Assert.True(EntitySalesItemService.Update(34060, 340061, 6D, 1, 0, 0, transaction))
        Assert.Equal({340061L, 340060L}, EntitySalesItemService.ListByEntityIDGroupID(34060, 340064, 1, 0, transaction).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CLng(r("SalesItemID"))))
        ' This overload, with one more 0 argument, returns the same two items.
        Assert.Equal({340061L, 340060L}, EntitySalesItemService.ListByEntityIDGroupID(34060, 340064, 1, 0, 0, transaction).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CLng(r("SalesItemID"))))
        Assert.Equal({340061L, 340060L}, EntitySalesItemService.ListByEntityIDBySearch(34060, 1, 0, "Flat", transaction).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CLng(r("SalesItemID"))))
        Global.Brinofen.Data.DataUtility.RollbackTransaction(transaction)
        ' After the rollback the copy to store 34062 is gone; COUNT comes back as a Long, hence
        ' 0L.
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM EntitySalesItem WHERE EntityID = 34062"))
    End Sub

    <Fact>
    Public Sub SalesItemIsReadWithItsPollingInfo()
        Sql("DELETE FROM SalesItem WHERE SalesItemID = 200070; INSERT INTO SalesItem (SalesItemID, ItemCode, Description, SalesUnit, SalesUnitAmount, InventoryLinkID) VALUES (200070, 'SI200070', 'Cola', 'can', 0.33, 200071)")
        Dim service As New SalesItemServiceWrapper(Nothing)
        Assert.Equal("SI200070", service.GetBySalesItemID(200070).ItemCode)
        Dim info = service.GetPollingInfo(200070)
        ' The 0.## format prints the stored amount as 0.33 whatever scale the column has.
        Assert.Equal("Cola can 0.33 200071", $"{info.Description} {info.SalesUnit} {info.SalesUnitAmount:0.##} {info.InventoryLinkID}")
        ' An unseeded id gives Nothing rather than an empty info object.
        Assert.Null(service.GetPollingInfo(209999))
    End Sub

    <Fact>
    Public Sub LinkedSalesItemsComponentsAreTheItemsOfItsBom()
        ' Club links to BOM item 340000, with lines of 0.25 KG of 340003 and 2 EA of 340004, and
        ' store costs in EntityItem; Tea has no inventory link.
        Sql("DELETE FROM ItemBOM WHERE BOMID = 340000; DELETE FROM SalesItem WHERE SalesItemID IN (340001, 340002);
             INSERT INTO SalesItem (SalesItemID, ItemCode, Description, SalesUnit, SalesUnitAmount, InventoryLinkID) VALUES (340001, 'SI340001', 'Club', 'EA', 1, 340000), (340002, 'SI340002', 'Tea', 'EA', 1, NULL);
             REPLACE INTO Item (ItemID, ItemType, InventoryUnit, BOMQty, InventoryUpdateMethod) VALUES (340000, 'BOM', 'EA', 1, 'Sales'), (340003, 'Regular', 'KG', NULL, NULL), (340004, 'Regular', 'EA', NULL, NULL);
             INSERT INTO ItemBOM (BOMID, ItemID, InventoryUnit, InventoryUnitAmount) VALUES (340000, 340003, 'KG', 0.25), (340000, 340004, 'EA', 2);
             REPLACE INTO EntityItem (EntityID, ItemID, InventoryUnit, InventoryUnitCost, YieldCorrectionFactor) VALUES (34000, 340003, 'KG', 8, 1), (34000, 340004, 'EA', 0.5, 1)")
        ' The service is taken from the IoC container by its interface rather than constructed.
        Dim service = Global.Brinofen.Common.IoC.Resolve(Of Global.Brinofen.Services.Interfaces.ISalesItemsService)()
        Dim week As New Global.Brinofen.BusinessObjects.MxPeriod With {.FiscalYear = "2026", .PeriodNo = 51, .StartDate = #12/14/2026#, .EndDate = #12/20/2026#}
        Dim components = service.GetSalesItemComponentList(34000, 340001, Global.Brinofen.BusinessObjects.MxEnums.PosServiceType.All, #12/14/2026 12:00:00 PM#, week, False)
        ' The components are the BOM's lines, in ItemID order, each with its own amount and unit.
        Assert.Equal("340003:0.25 KG,340004:2 EA", String.Join(",", components.Select(Function(c) $"{c.ItemID}:{c.InventoryUnitAmount} {c.InventoryUnit}")))
        ' A sales item without an inventory link gives Nothing, not an empty list.
        Assert.Null(service.GetSalesItemComponentList(34000, 340002, Global.Brinofen.BusinessObjects.MxEnums.PosServiceType.All, #12/14/2026 12:00:00 PM#, week, False))
    End Sub

    <Fact>
    Public Sub PosDepartmentAndSalesItemDepartmentAreAddedAndRenamed()
        ' Clearing by name prefix removes what earlier runs left, since the ids come from the
        ' database.
        Sql("DELETE FROM PosDepartment WHERE PosDepartment LIKE 'POS 2002%'; DELETE FROM SalesItemDept WHERE SalesItemDept LIKE 'SD2002%'")
        Assert.Equal(1, SalesItemGroupService.PosDepartment_Insert("POS 200200"))
        ' The insert returns a row count, so the new department's id is found by looking up its
        ' name.
        Dim id = CLng(SalesItemGroupService.FindItemAnyInPosDepartment("POS 200200").Tables(0).Rows(0)("PosDepartmentID"))
        Assert.Equal(0, SalesItemGroupService.FindItemInPosDepartment(id, "POS 200200").Tables(0).Rows.Count)
        Assert.Equal(1, SalesItemGroupService.PosDepartment_Update(id, "POS 200201"))
        ' Contains, since other POS departments may exist.
        Assert.Contains("POS 200201", SalesItemGroupService.ListAllPosDepartment().Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("PosDepartment"))))
        Assert.Equal(1, CategoryService.InsertSalesItemDept("SD200202", "Bakery"))
        Assert.Equal("Bakery", Sql("SELECT Description FROM SalesItemDept WHERE SalesItemDept = 'SD200202'"))
        Assert.True(CategoryService.CheckSalesItemDeptExists("SD200202"))
    End Sub

    <Fact>
    Public Sub ItemSalesCategoryIsPutUnderAKpiCategoryAndListedWithItUnderItsDepartment()
        Sql("DELETE FROM ItemSalesCategory WHERE ItemSalesCategoryID = 340071; DELETE FROM KPICategory WHERE KPICategoryID = 340070;
             INSERT INTO KPICategory (KPICategoryID, KPICategory) VALUES (340070, 'Beverages 340070');
             INSERT INTO ItemSalesCategory (ItemSalesCategoryID, ItemSalesCategory, SalesItemDeptID) VALUES (340071, 'ISC340071', 340072)")
        Assert.Equal(1, CategoryService.UpdateAllItemSalesCategory(340071, "P71", "ISC340071", "Juices", 1, 340070, 340072))
        ' The list by department joins in the KPI category's name; Single checks the department
        ' holds exactly this one category.
        Assert.Equal("Juices Beverages 340070", CategoryService.GetListByDeptWithKPI(340072).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) $"{r("Description")} {r("KPICategory")}").Single())
        Assert.Equal(340071L, ItemSalesCategoryService.GetItemSalesCategoryByItemSalesCategory("ISC340071").ItemSalesCategoryID)
    End Sub

    <Fact>
    Public Sub UnknownSalesItemDepartmentDoesNotExist()
        ' A code never seeded reports False.
        Assert.False(CategoryService.CheckSalesItemDeptExists("SD209999"))
    End Sub

    <Fact>
    Public Sub ComboIsMadeOfItsItemsPerZoneAndServiceType()
        Sql("DELETE FROM SalesItemCombo WHERE ComboItemID = 200400; DELETE FROM SalesItem WHERE SalesItemID IN (200401, 200402);
             INSERT INTO SalesItem (SalesItemID, ItemCode, Description) VALUES (200401, 'SI200401', 'Burger'), (200402, 'SI200402', 'Fries')")
        ' The arguments are combo, item, 1, zone and service type; Burger and Fries go in for
        ' service type 2 at zone 200403.
        Assert.Equal(1, SalesItemComboService.ComboInsert(200400, 200401, 1, 200403, 2))
        Assert.Equal(1, SalesItemComboService.ComboInsert(200400, 200402, 1, 200403, 2))
        Assert.Equal(1, SalesItemComboService.ComboInsert(200400, 200402, 1, 200403, 1))
        ' Here the service type comes before the zone, the reverse of ComboInsert's order.
        Assert.True(SalesItemComboService.CheckExists(200400, 200401, 2, 200403))
        Assert.Equal({"Burger", "Fries"}, SalesItemComboService.ListBySalesItemIDZoneIDServiceTypeID(200400, 200403, 2).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("Description")))
    End Sub

    <Fact>
    Public Sub ComboIsRecognisedFromTheSoldPartsOfItsReplaceItem()
        ' No cleanup runs first, so the insert returns the new row's id, used by every later call,
        ' rather than a row count.
        Dim replaceId = ComboReplaceItemService.InsertComboReplaceItem(New Global.Brinofen.BusinessObjects.ComboReplaceItem With {.PLUToReplace = "P200410", .Description = "Meal 200410", .PolledDataTranslationID = 200411})
        Assert.True(replaceId > 0)
        For Each plu In {"P200412", "P200413"}
            Assert.True(ComboRecognitionService.InsertComboRecognition(New Global.Brinofen.BusinessObjects.ComboRecognition With {.ComboMappingID = replaceId, .ComboPartPLU = plu, .ComboPartDescription = plu, .Quantity = 1}) > 0)
        Next
        ' The sold PLUs come as a comma-separated list; only parts of this combo whose PLU is in
        ' it come back, and the unknown P200499 is ignored.
        Assert.Equal({"P200413"}, ComboRecognitionService.GetMatchedComboItems(replaceId, "P200499,P200413").Select(Function(c) c.ComboPartPLU))
    End Sub

    <Fact>
    Public Sub ComboLinesAreChangedCopiedAndCostedAndDeleted()
        Sql("DELETE FROM SalesItemCombo WHERE ComboItemID IN (340020, 340021); DELETE FROM SalesItem WHERE SalesItemID BETWEEN 340020 AND 340023; DELETE FROM EntityZone WHERE EntityID = 34020;
             INSERT INTO SalesItem (SalesItemID, ItemCode, Description, SalesUnitCost) VALUES (340020, 'SI340020', 'Meal', 0), (340021, 'SI340021', 'Meal copy', 0), (340022, 'SI340022', 'Burger', 2), (340023, 'SI340023', 'Fries', 0.5);
             INSERT INTO EntityZone (EntityID, ZoneID) VALUES (34020, 34021)")
        ' Integer.MinValue is the zone value used here to mean every zone.
        Dim allZones = Integer.MinValue
        SalesItemComboService.ComboInsert(340020, 340022, 1, allZones, 9)
        SalesItemComboService.ComboInsert(340020, 340023, 1, 34022, 9)
        Assert.Equal(1, SalesItemComboService.ComboUpdateByComboItemIDAndSalesItemID(340020, 340023, 2, 34021, 9, 9, 34022))
        ' The copy reports 2 lines, the all-zones Burger and the moved Fries.
        Assert.Equal(2, SalesItemComboService.CopyComboFromAnotherSalesItem(340020, 340021))
        ' Store 34020 has zone 34021, so the all-zones Burger line and the zone-34021 Fries line
        ' both apply to it.
        Assert.Equal({"Burger", "Fries"}, SalesItemComboService.ListZonesServiceTypes(340021, 34020, 3).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("Description")))
        SalesItemComboService.UpdateCostByComboID(340021)
        ' The expected 2 is Burger's cost of 2 times its amount of 1; the zone-34021 Fries line,
        ' 0.5 × 2, is not part of it.
        Assert.Equal(2D, CDec(Sql("SELECT SalesUnitCost FROM SalesItem WHERE SalesItemID = 340021")))
        ' Fries sits in both the original combo and its copy.
        Assert.Equal({340020L, 340021L}, SalesItemComboService.ListBySalesItemID(340023).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CLng(r("ComboItemID"))))
        Assert.Equal(2.0, CDbl(SalesItemComboService.SelectByComboItemIDAndSalesItemID(340021, 340023, 9, 34021).Tables(0).Rows(0)("SalesUnitAmount")))
        Assert.Equal(1, SalesItemComboService.ComboDeleteByComboItemIDAndSalesItemID(340021, 340023, 9, 34021))
        Assert.Equal(2, SalesItemComboService.ComboDeleteAllForSalesItem(340020))
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM SalesItemCombo WHERE ComboItemID IN (340020, 340021)"))
    End Sub

    <Fact>
    Public Sub ReplaceItemsAreCopiedToAnotherTranslationAndRecognisedOnlyWhenAllTheirPartsAreSold()
        ' Recognitions are deleted through their replace items first, so no part is left pointing
        ' at a deleted replace item.
        Sql("DELETE c FROM ComboRecognition c JOIN ComboReplaceItem r ON r.ComboReplaceItemID = c.ComboMappingID WHERE r.PolledDataTranslationID IN (340030, 340032);
             DELETE FROM ComboReplaceItem WHERE PolledDataTranslationID IN (340030, 340032);
             REPLACE INTO PolledDataTranslation (PolledDataTranslationID, SalesItemID, PosConfigID) VALUES (340030, 340031, 34030), (340032, 340033, 34031)")
        Dim replaceId = ComboReplaceItemService.InsertComboReplaceItem(New Global.Brinofen.BusinessObjects.ComboReplaceItem With {.PLUToReplace = "P340030", .Description = "Meal 340030", .PolledDataTranslationID = 340030})
        For Each plu In {"P340034", "P340035"}
            ComboRecognitionService.InsertComboRecognition(New Global.Brinofen.BusinessObjects.ComboRecognition With {.ComboMappingID = replaceId, .ComboPartPLU = plu, .ComboPartDescription = plu, .Quantity = 1})
        Next
        ' The tree is addressed by sales item and POS config, which lead to translation 340030,
        ' and holds its two parts.
        Assert.Equal(2, ComboRecognitionService.GetComboTree(340031, 34030).Tables(0).Rows.Count)
        ' The replace item and its parts are copied from that sales item and POS config to
        ' translation 340032.
        ComboReplaceItemService.CopyFromExisting(340031, 34030, 340032)
        Assert.Equal({"P340030"}, ComboReplaceItemService.ListBySalesItemPosConfig(340033, 34031).Select(Function(r) r.PLUToReplace))
        ' Both parts are among the sold PLUs, so the copy on POS config 34031 is recognised; the
        ' extra P340099 does not stop it.
        Assert.Equal({340032L}, ComboReplaceItemService.GetCombo("P340099,P340035,P340034", 34031).Select(Function(r) r.PolledDataTranslationID))
        ' With only one of the two parts sold, no combo is recognised.
        Assert.Empty(ComboReplaceItemService.GetCombo("P340034", 34031))
        ' 3 rows: the replace item and its two parts.
        Assert.Equal(3, ComboReplaceItemService.DeleteByPolledDatatranslation(340032))
        Assert.Empty(ComboReplaceItemService.ListBySalesItemPosConfig(340033, 34031))
    End Sub

    <Fact>
    Public Sub AddInItemIsListedUnderItsTranslationUntilDeleted()
        Sql("DELETE FROM ComboAddInItem WHERE PolledDataTranslationID = 340040")
        Assert.Equal(1, ComboAddInItemService.InsertAddInItem(New Global.Brinofen.BusinessObjects.ComboAddInItem With {.AddInItemPLU = "P340041", .Description = "Extra cheese", .PolledDataTranslationID = 340040}))
        Dim added = ComboAddInItemService.GetByPolledDataTranslation(340040).Single()
        Assert.Equal("P340041 Extra cheese", $"{added.AddInItemPLU} {added.Description}")
        Assert.Equal(1, ComboAddInItemService.DeleteByComboAddInItemID(added.ComboAddInItemID))
        Assert.Empty(ComboAddInItemService.GetByPolledDataTranslation(340040))
    End Sub

    <Fact>
    Public Sub RecipeLineIsMovedToAZoneCostedAtItsItemsCostAndAppliesOnlyWhereTheStoreHasTheZone()
        ' Lettuce costs 4 per KG; store 34080 has zone 34082 and store 34081 has no zone.
        Sql("DELETE FROM SalesItemRecipe WHERE SalesItemID = 340080; DELETE FROM SalesItem WHERE SalesItemID = 340080; DELETE FROM EntityZone WHERE EntityID IN (34080, 34081);
             INSERT INTO SalesItem (SalesItemID, ItemCode, Description) VALUES (340080, 'SI340080', 'Salad'); REPLACE INTO Item (ItemID, ItemCode, Description, InventoryUnit, InventoryUnitCost) VALUES (340081, 'I340081', 'Lettuce', 'KG', 4);
             INSERT INTO EntityZone (EntityID, ZoneID) VALUES (34080, 34082)")
        SalesItemRecipeService.RecipeInsert(340080, "Item", 340081, "Lettuce")
        ' A new line is found with 0 as its last two arguments.
        Assert.True(SalesItemRecipeService.CheckExists(340080, "Item", 340081, 0, 0))
        Assert.Equal(1, SalesItemRecipeService.RecipeUpdateBySalesItemIDAndItemID(340080, "Item", 340081, 1, "KG", 0.25, "Veg", 0, 0, 34082, 3, 0, 0))
        Assert.False(SalesItemRecipeService.CheckExists(340080, "Item", 340081, 0, 0))
        Assert.Equal(1, SalesItemRecipeService.UpdateItemCost(340080, 340081, 3))
        ' 0.25 KG × 4 per KG = 1.0.
        Assert.Equal(1.0, CDbl(SalesItemRecipeService.ListBySalesItemIDAndItemID("Item", 340080, 340081, 3, 34082).Tables(0).Rows(0)("SalesUnitCost")))
        ' The zone line applies to store 34080, which has zone 34082, and not to 34081, which has
        ' none.
        Assert.Single(SalesItemRecipeService.ListZonesServiceTypes_Reader(340080, 34080, 3))
        Assert.Empty(SalesItemRecipeService.ListZonesServiceTypes_Reader(340080, 34081, 3))
        Assert.Equal({"Salad"}, ManageRecipesServices.SalesItem_SelectByInventoryItem(34080, 340081).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("Description")))
        Assert.Equal(1, SalesItemRecipeService.RecipeDeleteBySalesItemIDAndItemID("Item", 340080, 340081, 3, 34082))
    End Sub

    <Fact>
    Public Sub RecipeTreeCostsItsBomPerYieldAndTheRecipeIsInTheRecipesXml()
        ' Bun costs 0.5; Patty mix is a BOM with BOMQty 2 made of one Mince at 8; the recipe lines
        ' are seeded at zone -2147483648, which is Integer.MinValue.
        Sql("DELETE FROM SalesItemRecipe WHERE SalesItemID = 340230; DELETE FROM SalesItem WHERE SalesItemID = 340230; DELETE FROM ItemBOM WHERE BOMID = 340232;
             INSERT INTO SalesItem (SalesItemID, ItemCode, Description, SalesUnitPrice) VALUES (340230, 'SI340230', 'Burger meal', 12);
             REPLACE INTO Item (ItemID, ItemCode, Description, ItemType, InventoryUnit, InventoryUnitCost, BOMQty) VALUES (340231, 'I340231', 'Bun', 'Regular', 'EA', 0.5, NULL), (340232, 'I340232', 'Patty mix', 'BOM', 'EA', 0, 2), (340233, 'I340233', 'Mince', 'Regular', 'EA', 8, NULL);
             INSERT INTO ItemBOM (BOMID, ItemID, InventoryUnit, InventoryUnitAmount) VALUES (340232, 340233, 'EA', 1);
             INSERT INTO SalesItemRecipe (SalesItemID, `Type`, TypeID, TypeDescription, SalesUnit, SalesUnitAmount, ZoneID, ServiceTypeID) VALUES (340230, 'Item', 340231, 'Bun', 'EA', 1, -2147483648, 9), (340230, 'Item', 340232, 'Patty mix', 'EA', 1, -2147483648, 9)")
        ' The BOM's tree lists the BOM itself, then its component.
        Assert.Equal({"Patty mix", "Mince"}, SalesItemRecipeService.BOMTreeViewList(340232, Integer.MinValue, 9).Select(Function(b) b.ItemDesc))
        Dim tree = SalesItemRecipeService.RecipeTree(340230, 0, Integer.MinValue, 9).Tables(0)
        ' 0.5 for the Bun plus 8 / 2 = 4 for the Patty mix gives 4.5 in the first row.
        Assert.Equal(4.5, CDbl(tree.Rows(0)("Cost")), 4)
        Assert.Contains("Mince", tree.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ItemDesc"))))
        ' The recipes XML holds one Recipe element per sales item, found here by its SalesItemID
        ' attribute.
        Dim recipe = System.Xml.Linq.XDocument.Parse(SalesItemRecipeService.GetAllRecipesXML()).Root.Elements("Recipe").Single(Function(e) e.@SalesItemID = "340230")
        Assert.Equal({"Bun", "Patty mix"}, recipe.Elements("Line").Select(Function(e) e.@Description))
    End Sub

    <Fact>
    Public Sub RecipeLineIsAddedAndTheRecipeCopiedToAnotherSalesItem()
        Sql("DELETE FROM SalesItemRecipe WHERE SalesItemID IN (200500, 200501); DELETE FROM SalesItem WHERE SalesItemID = 200500; DELETE FROM EntitySalesItem WHERE SalesItemID = 200500;
             INSERT INTO SalesItem (SalesItemID, ItemCode, Description, SalesUnitPrice) VALUES (200500, 'SI200500', 'Toastie', 5);
             INSERT INTO EntitySalesItem (EntityID, SalesItemID, SalesUnitPrice) VALUES (20050, 200500, 5.5)")
        ' The insert returns the new line as the first row of its first table.
        Dim line = SalesItemRecipeService.RecipeInsert(200500, "Item", 200502, "Cheese").Tables(0).Rows(0)
        Assert.Equal("Cheese 200502", $"{line("TypeDescription")} {line("TypeID")}")
        SalesItemRecipeService.RecipeInsert(200500, "Item", 200503, "Bread")
        ' The copy reports the 2 lines it wrote to 200501.
        Assert.Equal(2, SalesItemRecipeService.CopyRecipeFromAnotherSalesItem(200500, 200501))
        Assert.Equal("Bread,Cheese", Sql("SELECT GROUP_CONCAT(TypeDescription ORDER BY TypeDescription) FROM SalesItemRecipe WHERE SalesItemID = 200501"))
        ' The store's price, 5.5, is returned, not the master's 5.
        Assert.Equal(5.5D, CDec(ManageRecipesServices.SalesItem_SelectBySalesItem(20050, 200500).Tables(0).Rows(0)("SalesUnitPrice")))
    End Sub

    <Fact>
    Public Sub RecipeFileReplacesABomsAndASalesItemsLinesAndRefusesALineWithoutAUnitConversion()
        Sql("DELETE FROM ItemBOM WHERE BOMID IN (40100, 40104); DELETE FROM SalesItemRecipe WHERE SalesItemID = 40105; REPLACE INTO SalesItem (SalesItemID, ItemCode, Description) VALUES (40105, 'SI40105', 'Pasta');
             REPLACE INTO Item (ItemID, ItemCode, Description, ItemType, InventoryUnit) VALUES (40100, 'I40100', 'Sauce', 'BOM', 'EA'), (40101, 'I40101', 'Tomato', 'Regular', 'KG'), (40102, 'I40102', 'Salt', 'Regular', 'EA'), (40104, 'I40104', 'Dip', 'BOM', 'EA');
             INSERT INTO ItemBOM (BOMID, ItemID, InventoryUnitAmount) VALUES (40100, 40102, 9)")
        Dim recipe = Function(type As String, code As String, lines As String) $"<Recipe><RecordType>{type}</RecordType><ItemCode>{code}</ItemCode><RecordHash>h{code}</RecordHash>{lines}</Recipe>"
        Dim line = Function(unit As String) $"<BOMItems><ItemCode>I40101</ItemCode><RecipeUOM>{unit}</RecipeUOM><InventoryUnit>KG</InventoryUnit><Quantity>0.5</Quantity><ServiceTypeID>9</ServiceTypeID></BOMItems>"
        ' One file with three recipes: Sauce with a KG to KG line, Dip with a line in the unknown
        ' unit X40104, and Pasta using 2 EA of Sauce.
        Dim log = RunImportTask(40100, "Import 40100", ImportService.ImportType.Recipes, "<MxDataImport>" & recipe("BOM", "I40100", line("KG")) & recipe("BOM", "I40104", line("X40104")) &
            recipe("SalesItem", "SI40105", "<RecipeItems><ItemCode>I40100</ItemCode><Description>Sauce</Description><Quantity>2</Quantity><RecipeUOM>EA</RecipeUOM><ServiceTypeID>9</ServiceTypeID></RecipeItems>") & "</MxDataImport>", "recipes.xml")
        Assert.Contains("BOM Item Updated: (BOM Item:40100)", log)
        ' Salt is gone and Tomato at 0.5 is Sauce's only line.
        Assert.Equal({"40101 0.5"}, ItemBOMService.ListByBOMID_Reader(40100).Select(Function(b) $"{b.ItemID} {b.InventoryUnitAmount}"))
        Assert.Equal("hI40100", ItemService.GetByItemID_Reader(40100, Nothing).BOMImportHash)
        ' Dip's only line is refused, so it has no lines.
        Assert.Empty(ItemBOMService.ListByBOMID_Reader(40104))
        Assert.Contains("Invalid Unit of Measure Conversion between RecipeUOM 'X40104' and InventoryUnit 'KG'", log)
        ' Pasta's line is stored at zone Integer.MinValue and service type 9.
        Assert.Equal({"Sauce 2"}, SalesItemRecipeService.ListBySalesItemIDZoneIDServiceTypeID(40105, Integer.MinValue, 9).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) $"{r("TypeDescription")} {r("SalesUnitAmount")}"))
        Assert.Single(SalesItemRecipeService.ListIngredientsWithCache(40105, 40100, 3))
    End Sub

End Class
