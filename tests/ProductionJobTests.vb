Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Inventory.InventoryItems

' Jobs of production planning: cookers, MPC and DMPC settings, item toppings; seeded ids: entities 19000-19999, others 190000-199999.
Public Class ProductionJobTests

    <Fact>
    Public Sub CookerMpcConfigAndDmpcItemsAreKeptForTheirItemAndEntity()
        ' DmpcItemSettings rows for entity 19010 go in with SortOrder 2 before SortOrder 1, and
        ' one row goes to entity 19011. The last assertion therefore checks two things: the rows
        ' come out by SortOrder (190001, then 190002), and 190003 of the other entity is left out.
        Sql("DELETE FROM CookerDefinition WHERE ItemID = 190001; DELETE FROM MPCConfig WHERE EntityID = 19010; DELETE FROM DmpcItemSettings WHERE EntityID = 19010;" &
            "INSERT INTO DmpcItemSettings (EntityID, ItemID, SortOrder) VALUES (19010, 190002, 2), (19010, 190001, 1), (19011, 190003, 1)")
        Assert.Equal(1, CookerDefinitionService.Insert("Labour Fryer", 190001, 2, 12, 3.5, 12, 1))
        ' Insert returns a row count of 1, not the new key, so the id is read back by item.
        ' Rows(0) is only this cooker because the opening delete cleared item 190001.
        Dim cookerID = CLng(CookerDefinitionService.ListByItem(190001).Tables(0).Rows(0)("CookerDefinitionID"))
        Assert.Equal(1, CookerDefinitionService.Update(cookerID, "Labour Fryer 2", 190001, 2, 10, 3.5, 10, 1))
        ' One concatenated value checks both changes made by Update: the name and MaxQty, which
        ' goes from 12 to 10.
        Assert.Equal("Labour Fryer 2 10", Sql("SELECT CONCAT(CookerName, ' ', MaxQty) FROM CookerDefinition WHERE ItemID = 190001"))
        Assert.Equal(1, MPCConfigService.InsertMpcConfig(1, 190001, 190101, 1, 20, 4, 2, 15, 19010, 2, 4, True, False, False, False, 1, 0, 1, False))
        ' IsDuplicate matches on the values just inserted: entity 19010 (ninth argument of
        ' InsertMpcConfig), 1, item 190001 and 190101.
        Assert.True(MPCConfigService.IsDuplicate(19010, 1, 190001, 190101))
        Assert.Equal({190001L, 190002L}, DmpcService.GetAllItems(19010).Rows.Cast(Of DataRow).Select(Function(r) CLng(r("ItemID"))))
    End Sub

    <Fact>
    Public Sub ToppingsAndToppingCountsAreReadOnceThenServedFromTheCache()
        Sql("DELETE FROM ItemTopping WHERE BreakSetID = 190001; INSERT INTO ItemTopping (BreakSetID, ItemID, ToppingCount, ToppingQty, ToppingUnit) VALUES (190001, 190011, 2, 0.5, 'oz')")
        ' The cache service is built with Nothing as its only argument, and the test reads through
        ' that one instance.
        Dim toppings As New ItemToppingCacheService(Nothing)
        Assert.Equal(190011L, toppings.GetItemToppingListByBreakSetId(190001).Single().ItemID)
        ' The row is deleted after the first read. The second read still returning one topping
        ' shows it comes from the cache, not the table.
        Sql("DELETE FROM ItemTopping WHERE BreakSetID = 190001")
        Assert.Single(toppings.GetItemToppingListByBreakSetId(190001))
        Dim item As New TransactionSalesItem With {.SalesItemID = 190001}
        ' GetItemToppingCount takes a delegate to compute the count. The first call runs it and
        ' gets 3.
        Assert.Equal(3, toppings.GetItemToppingCount(item, Function(t, trans) 3, Nothing))
        ' The delegate now returns 9, but the result is still 3. The count for sales item 190001
        ' is served from the cache and the delegate's value is not used.
        Assert.Equal(3, toppings.GetItemToppingCount(item, Function(t, trans) 9, Nothing))
    End Sub

End Class
