Imports Brinofen.Inventory.BusinessObjects

' Stock jobs: movements and their balances, daily balance processing, transfers, variances, batches.
' Seeded rows use entity ids 14000-14499 and other ids 140000-144999.
Public Class StockJobTests

    ''' <summary>
    ''' A purchase of 12 and a sale of 5 in one week are expected to leave the week's item balance
    ''' at PurchaseQty 12, SalesQty 5 and Qty 7. Both seeded daily rows are expected to close at 7,
    ''' so the later day, which has no movement of its own, carries the running balance forward.
    ''' </summary>
    <Fact>
    Public Sub PurchaseAndSaleMoveTheWeeksItemBalanceAndTheDaysClosing()
        ' Clearing the entity's transactions, item balances and daily rows makes the test
        ' repeatable. The two daily rows are seeded with a closing of zero, so any closing read
        ' afterwards was written by the two movements.
        Sql("DELETE FROM InventoryTransaction WHERE EntityID = 14000; DELETE FROM ItemBalance WHERE EntityID = 14000; DELETE FROM DailyStockBalance WHERE EntityID = 14000; " &
            "INSERT INTO DailyStockBalance (EntityID, ItemID, BusinessDay, ClosingQty) VALUES (14000, 140000, '2026-12-14', 0), (14000, 140000, '2026-12-15', 0)")
        ' week and ends bound the fiscal week the movements post to. The same pair, with fiscal
        ' year 2026 and period 51, keys the item balance read back below, and shifting both by
        ' seven days names a week with no row.
        Dim week = #12/14/2026#, ends = #12/20/2026#
        ' The purchase is timed at nine and the sale at thirteen on the first day, so the sale is
        ' applied after the purchase within the same day.
        InventoryService.AdjustForPurchase(14000, 140000, week.AddHours(9), week, ends, 12, 24D, Date.MinValue, "Ann", 0, 2D, 2D, 0, "", False)
        InventoryService.AdjustForSale(14000, 140000, week.AddHours(13), week, ends, 5, 20D, 10D, Date.MinValue, False)
        ' The purchase already created the week's row, so this call is expected to find it rather
        ' than make a fresh one, which is why its PurchaseQty reads 12.
        Assert.Equal(12.0, ItemBalanceService.GetOrCreateItemBalanceObject(140000, 14000, "2026", 51, week, ends, False).PurchaseQty)
        Dim balance = ItemBalanceService.GetItemBalance(140000, 14000, "2026", week, ends)
        ' Qty is the net of the movements: 12 purchased minus 5 sold gives 7.
        Assert.Equal({12.0, 5.0, 7.0}, {CDbl(balance("PurchaseQty")), CDbl(balance("SalesQty")), CDbl(balance("Qty"))})
        Assert.Equal("7,7", Sql("SELECT GROUP_CONCAT(ClosingQty ORDER BY BusinessDay) FROM DailyStockBalance WHERE EntityID = 14000"))
        ' A week with no movements has no balance row, and the read returns Nothing rather than a
        ' zeroed balance.
        Assert.Null(ItemBalanceService.GetItemBalance(140000, 14000, "2026", week.AddDays(7), ends.AddDays(7)))
    End Sub

    ''' <summary>
    ''' The service keeps a cached copy per entity. A change written straight to the table is not
    ''' seen by the next cached read, while a change made through UpdateWithCache is.
    ''' </summary>
    <Fact>
    Public Sub StoresDailyBalanceIsReadThroughTheCacheUntilItIsUpdated()
        Sql("REPLACE INTO EntityDailyStockBalance (EntityID, LastBusinessDay, LastSentBusinessDay) VALUES (14001, '2026-12-10', '2026-12-10')")
        Assert.Equal(#12/10/2026#, EntityDailyStockBalanceService.SelectUsingCache(14001, Nothing, Nothing).LastBusinessDay)
        ' This update bypasses the service, so the read that follows still returns the earlier
        ' cached day.
        Sql("UPDATE EntityDailyStockBalance SET LastBusinessDay = '2026-12-11' WHERE EntityID = 14001")
        Assert.Equal(#12/10/2026#, EntityDailyStockBalanceService.SelectUsingCache(14001, Nothing, Nothing).LastBusinessDay)
        ' UpdateWithCache returns True when the row is written, and the cached read after it shows
        ' the new day.
        Assert.True(EntityDailyStockBalanceService.UpdateWithCache(New EntityDailyStockBalance With {.EntityID = 14001, .LastBusinessDay = #12/12/2026#, .LastSentBusinessDay = #12/12/2026#}, Nothing, Nothing))
        Assert.Equal(#12/12/2026#, EntityDailyStockBalanceService.SelectUsingCache(14001, Nothing, Nothing).LastBusinessDay)
        ' An entity with no row gives Nothing, not an empty object.
        Assert.Null(EntityDailyStockBalanceService.SelectUsingCache(14499, Nothing, Nothing))
    End Sub

    ''' <summary>
    ''' Resetting from a given day is expected to move both the last and the last-sent business day
    ''' to the day before it, and to record an audit entry for the entity.
    ''' </summary>
    <Fact>
    Public Sub ResetRewindsTheStoresDailyProcessingToTheDayBefore()
        ' Audit rows of both entities used by the reset tests are cleared, so each title check
        ' reads only the entry written by its own test.
        Sql("REPLACE INTO EntityDailyStockBalance (EntityID, LastBusinessDay, LastSentBusinessDay) VALUES (14002, '2026-12-14', '2026-12-14'); DELETE FROM Audit WHERE EventEntityID IN (14002, 14498)")
        InventoryService.ResetDailyStockProcessing(14002, #12/10/2026#)
        Assert.Equal("2026-12-09 2026-12-09", Sql("SELECT CONCAT(DATE(LastBusinessDay), ' ', DATE(LastSentBusinessDay)) FROM EntityDailyStockBalance WHERE EntityID = 14002"))
        Assert.Equal("Reset Daily Stock Balance Processing", Sql("SELECT AuditTitle FROM Audit WHERE EventEntityID = 14002"))
    End Sub

    ''' <summary>
    ''' With no daily balance row for the entity, the reset does not throw; it writes an audit entry
    ''' whose title marks the error.
    ''' </summary>
    <Fact>
    Public Sub ResetOfAStoreWithoutDailyProcessingIsAuditedAsAnError()
        Sql("DELETE FROM EntityDailyStockBalance WHERE EntityID = 14498; DELETE FROM Audit WHERE EventEntityID = 14498")
        InventoryService.ResetDailyStockProcessing(14498, #12/10/2026#)
        Assert.Equal("Error On Reset Daily Stock Balance Processing", Sql("SELECT AuditTitle FROM Audit WHERE EventEntityID = 14498"))
    End Sub

    ''' <summary>
    ''' Sending a transfer and then cancelling it is expected to leave two movements at the sending
    ''' store that cancel out. The same test checks that a BAS row inserted for a period is updated
    ''' by entity, fiscal year and period range.
    ''' </summary>
    <Fact>
    Public Sub CancelledTransferPutsTheSentStockBackAndBasIsStoredForThePeriod()
        Sql("DELETE FROM InventoryTransaction WHERE EntityID IN (14003, 14004); DELETE FROM TransactionBAS WHERE EntityID = 14003")
        Dim day = #12/14/2026#
        ' The id returned here ties the detail line, the send and the cancel to the same transfer.
        Dim id = TransactionTransferService.Insert(14003, 14004, TransactionTransferService.TransferStatus.Pending, day, day, "", "", day, day, "Ann")
        Assert.Equal(1, GeneralTransactionService.TransferDetail_Insert(id, 140030, 4, 8D, "EA", Nothing, Nothing, 4, 0, 0, 2D, "T140030", "Flour", Nothing))
        ' The send is posted at eight and the cancel at nine. Ordered by TransactionTime, the
        ' sending store therefore shows -4 then 4, and the transfer's Status is then expected to
        ' be 3.
        GeneralTransactionService.Transfer_Transfer(id, "Ann", day.AddHours(8), day.AddHours(8), "")
        GeneralTransactionService.Transfer_Cancel(id, "Bob", day.AddHours(9))
        Assert.Equal("-4,4 3", Sql($"SELECT CONCAT(GROUP_CONCAT(i.Quantity ORDER BY i.TransactionTime), ' ', t.Status) FROM InventoryTransaction i JOIN TransactionTransfer t ON t.TransactionTransferID = {id} WHERE i.EntityID = 14003"))
        ' The inserted totals keep the rule incl = excl + tax, 1100 = 1000 + 100, and the update
        ' keeps it too with 1210 = 1100 + 110.
        GeneralTransactionService.TransactionBAS_Insert(14003, 1, 0, "2026", #12/1/2026#, #12/31/2026#, 12, 1100, 100, 1000)
        ' The update finds the row by entity, fiscal year and period dates, and returns 1 for the
        ' one row changed.
        Assert.Equal(1, GeneralTransactionService.TransactionBAS_Update(14003, "2026", #12/1/2026#, #12/31/2026#, 1210, 110, 1100))
        Assert.Equal(1210.0, Sql("SELECT TotalSalesInclGST FROM TransactionBAS WHERE EntityID = 14003"))
    End Sub

    ''' <summary>
    ''' Status and detail rows are looked up or added by their keys. A variance update for the same
    ''' pair is expected to overwrite the stored quantity and sales rather than add to them.
    ''' </summary>
    <Fact>
    Public Sub SalesVarianceIsKeptOncePerPeriodItemClassAndSalesItem()
        Sql("DELETE FROM TransactionVarianceStatus WHERE EntityID = 14005; DELETE FROM TransactionVarianceDetail WHERE EntityID = 14005")
        ' Each lambda passes the same keys on every call, so calling it twice shows whether
        ' CheckExistsOrAdd returns the existing id or adds a second row.
        Dim status = Function() TransactionVarianceStatusService.CheckExistsOrAdd(14005, "2026", #12/14/2026#, #12/20/2026#, 51, 140050)
        Dim detail = Function() TransactionVarianceDetailService.CheckExistsOrAdd(14005, "2026", #12/14/2026#, #12/20/2026#, 51, 140051, 140050, "EA", 1)
        Dim statusId = status(), detailId = detail()
        ' The second calls return the ids of the first, so no duplicate status or detail row was
        ' added.
        Assert.Equal({statusId, detailId}, {status(), detail()})
        TransactionVarianceService.Update(statusId, detailId, 3, 12, 1)
        TransactionVarianceService.Update(statusId, detailId, 5, 20, 1)
        ' After updates of 3 and 12, then 5 and 20, the row holds 5 and 20, not the sums 8 and 32.
        Assert.Equal("5 20", Sql($"SELECT CONCAT(Quantity, ' ', Sales) FROM TransactionVariance WHERE TransactionVarianceStatusID = {statusId} AND TransactionVarianceDetailID = {detailId}"))
    End Sub

    ''' <summary>
    ''' A batch header is inserted and its component lines link to it through the header id. The
    ''' header's batch number and the sum of the lines' inventory costs are then read back together.
    ''' </summary>
    <Fact>
    Public Sub BatchHeaderAndItsComponentLinesAreRecorded()
        Sql("DELETE FROM TransactionItemBOMMake WHERE EntityID = 14006")
        ' Insert returns the new header id, which each component line takes as its last argument;
        ' a value above zero shows a row was made.
        Dim makeId = TransactionItemBOMMakeService.Insert(14006, 140060, #12/14/2026 10:00:00 AM#, "KG", 5, 12.5, 3, #12/14/2026#, "Ann")
        Assert.True(makeId > 0)
        Assert.Equal(1, TransactionItemBOMService.Insert(140061, "KG", 2, 4, makeId))
        Assert.Equal(1, TransactionItemBOMService.Insert(140062, "L", 3, 8.5, makeId))
        ' The join sums the two lines' InventoryCost, 4 + 8.5 = 12.5, and shows it next to the
        ' header's batch number 3 and item 140060.
        Assert.Equal("3 140060 12.5", Sql($"SELECT CONCAT(m.BatchNo, ' ', m.ItemID, ' ', SUM(b.InventoryCost)) FROM TransactionItemBOMMake m JOIN TransactionItemBOM b USING (TransactionItemBOMMakeID) WHERE m.TransactionItemBOMMakeID = {makeId}"))
    End Sub

    ''' <summary>
    ''' Counts taken at the same time for one entity are merged into a chosen count, which is then
    ''' marked as applied.
    ''' </summary>
    <Fact>
    Public Sub CountsOfTheSameDayAreMergedIntoOneAndItIsMarkedApplied()
        Sql("DELETE FROM TransactionStockCountLocation WHERE EntityID = 14010")
        Dim night = #12/14/2026 10:00:00 PM#
        ' count builds one header for the given clerk and one detail line for the given item, both
        ' stamped with the same night time, and inserts them.
        Dim count = Function(clerk As String, itemId As Long) TransactionStockCountLocationService.InsertStockCount(
            New Global.Brinofen.BusinessObjects.TransactionStockCountLocation With {.EntityID = 14010, .ClerkID = 1, .ClerkName = clerk, .CreateDate = night, .StockCountName = "Night", .ApplyDate = night},
            New Global.Brinofen.BusinessObjects.TransactionStockCountLocationDetailList From {New Global.Brinofen.BusinessObjects.TransactionStockCountLocationDetail With {.ItemID = itemId, .StockUnit3 = "EA", .StockOnHand3 = 4D, .StockCount = 4D, .Apply = True, .CreateDate = night}}, False)
        Dim kept = count("Ann", 140100).TransactionStockCountLocationID
        count("Bob", 140101)
        ' A repeat of the first clerk and item at the same time is refused and returns Nothing
        ' instead of a second count.
        Assert.Null(count("Ann", 140100))
        ' The merge into kept is expected to move the second count's line onto it, so one header
        ' remains holding both items.
        TransactionStockCountLocationService.TransactionStockCountLocation_Merge(14010, 0, night, kept)
        Assert.Equal($"{kept}: 140100,140101", Sql("SELECT CONCAT(l.TransactionStockCountLocationID, ': ', GROUP_CONCAT(d.ItemID ORDER BY d.ItemID)) FROM TransactionStockCountLocation l JOIN TransactionStockCountLocationDetail d USING (TransactionStockCountLocationID) WHERE l.EntityID = 14010 GROUP BY l.TransactionStockCountLocationID"))
        ' UpdateApplyStatus returns 1 for the one row changed, and the count read back reports its
        ' status as the text Applied.
        Assert.Equal(1, TransactionStockCountLocationService.UpdateApplyStatus(kept, Global.Brinofen.BusinessObjects.ApplyStatus.Applied))
        Assert.Equal("Applied", TransactionStockCountLocationService.GetByTransactionStockCountLocationID(kept).Status)
    End Sub

    ''' <summary>
    ''' Selling a BOM item is expected to post a Sale movement for each of its component items. An
    ''' item id that is not seeded yields no inventory item at all.
    ''' </summary>
    <Fact>
    Public Sub SoldBomDeductsItsItemsAndAnUnknownItemMakesNoInventoryItem()
        ' Item 140200 is a BOM updated on sales, and its components are 0.25 KG of 140201 and 2 EA
        ' of 140202. The entity's costs for both components are seeded too.
        Sql("DELETE FROM InventoryTransaction WHERE EntityID = 14020; DELETE FROM ItemBOM WHERE BOMID = 140200; REPLACE INTO Item (ItemID, ItemType, InventoryUnit, BOMQty, InventoryUpdateMethod) VALUES " &
            "(140200, 'BOM', 'EA', 1, 'Sales'), (140201, 'Regular', 'KG', NULL, NULL), (140202, 'Regular', 'EA', NULL, NULL); " &
            "INSERT INTO ItemBOM (BOMID, ItemID, InventoryUnit, InventoryUnitAmount) VALUES (140200, 140201, 'KG', 0.25), (140200, 140202, 'EA', 2); " &
            "REPLACE INTO EntityItem (EntityID, ItemID, InventoryUnit, InventoryUnitCost, YieldCorrectionFactor) VALUES (14020, 140201, 'KG', 8, 1), (14020, 140202, 'EA', 0.5, 1)")
        Dim week As New Global.Brinofen.BusinessObjects.MxPeriod With {.FiscalYear = "2026", .PeriodNo = 51, .StartDate = #12/14/2026#, .EndDate = #12/20/2026#}
        ' sale sells 3 of the given item at noon on the first day of the seeded week.
        Dim sale = Function(itemId As Long) InventoryItemFactory.CreateInventoryItem(14020, itemId, #12/14/2026 12:00:00 PM#, week, 3, 15D, "EA", 0, 9, #12/14/2026#)
        Assert.Null(sale(140299))
        sale(140200).UpdateInventory_Sale(140200, Nothing)
        ' Each component's movement is the sold quantity times its amount per BOM, negated: 3 ×
        ' 0.25 = 0.75 and 3 × 2 = 6.
        Assert.Equal("140201:-0.75,140202:-6", Sql("SELECT GROUP_CONCAT(ItemID, ':', Quantity ORDER BY ItemID) FROM InventoryTransaction WHERE EntityID = 14020 AND TransactionType = 'Sale'"))
    End Sub

End Class
