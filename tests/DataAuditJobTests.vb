Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Common.Utils

' The data-audit checks, run as their caller runs them (CheckStore for a store over a range); seeded ids: entities 26000-26999, others 260000-269999.
Public Class DataAuditJobTests

    ''' <summary>
    ''' Store 26001 has a business day only for 10 December, open from 06:00 to 05:59:59 the next
    ''' morning. A range ending on the 11th, which has no day, fails. A range ending on the 10th
    ''' passes even though the 9th has no day either, so a gap at the start of the range does not
    ''' fail the check.
    ''' </summary>
    <Fact>
    Public Sub BusinessDayCheckFailsWhenTheRangeEndHasNoBusinessDayAndNamesTheLastOne()
        ' Deleting the store's days first lets the seed run again; the explicit MXDayID stays
        ' inside the seeded id block.
        Sql("DELETE FROM MXDay WHERE EntityID = 26001; INSERT INTO MXDay (MXDayID, EntityID, DayOpen, DayClose, CalendarDay, Title, DayType) VALUES (260001, 26001, '2026-12-10 06:00', '2026-12-11 05:59:59', '2026-12-10', 'Thu', 0)")
        Dim check As New BusinessDayDaCheck With {.Range = New DateTimeRange(#12/10/2026#, #12/11/2026#)}
        Dim result = check.CheckStore(26001)
        Assert.False(result.IsSuccessful)
        ' The expected date text comes from the date's default ToString, so it matches only while
        ' the check formats the date the same way under the current culture.
        Assert.Contains("Last business day is: " & #12/10/2026#.ToString(), result.ActionItem.DialogText)
        ' The same check object is reused: the next call audits the new Range, so CheckStore reads
        ' it on every call.
        check.Range = New DateTimeRange(#12/9/2026#, #12/10/2026#)
        Assert.True(check.CheckStore(26001).IsSuccessful)
    End Sub


    ''' <summary>
    ''' Only a type-1 BusinessDay row with status 1 dated inside the range fails the check. The
    ''' status-0 row on 8 December and the status-1 row on the 20th, outside 7-13 December, both
    ''' leave it passing.
    ''' </summary>
    <Fact>
    Public Sub PosCheckFailsWhileAnXReadDayOfTheRangeIsStillActive()
        Sql("DELETE FROM BusinessDay WHERE EntityID = 26002; INSERT INTO BusinessDay (EntityID, BusinessDay, BusinessDayType, BusinessDayStatus) VALUES (26002, '2026-12-08', 1, 0), (26002, '2026-12-20', 1, 1)")
        Dim check As New PosDaCheck With {.Range = New DateTimeRange(#12/7/2026#, #12/13/2026#)}
        Assert.True(check.CheckStore(26002).IsSuccessful)
        ' A status-1 row on 9 December, inside the range, turns the result into a failure whose
        ' action item asks for end-of-day processing.
        Sql("INSERT INTO BusinessDay (EntityID, BusinessDay, BusinessDayType, BusinessDayStatus) VALUES (26002, '2026-12-09', 1, 1)")
        Dim result = check.CheckStore(26002)
        Assert.False(result.IsSuccessful)
        Assert.Equal(DaActionItemEnum.ProcessEndOfDay, result.ActionItem.ActionValue)
    End Sub

    ''' <summary>
    ''' Store 26003 gets business days dated by UTC, with a zero time-zone offset, so that the
    ''' database's UTC_TIMESTAMP dates and Date.UtcNow name the same days.
    ''' </summary>
    <Fact>
    Public Sub SalesCheckFailsForTradedDaysWithoutSalesAndPassesForARangeNotTradedYet()
        Sql("DELETE FROM TimeZoneOffsets WHERE EntityId = 26003; INSERT INTO TimeZoneOffsets (EntityId, TimeZoneOffset) VALUES (26003, 0)")
        ' The derived table yields n = 0, 1, 2 and -1, so the days are today, yesterday, the day
        ' before and tomorrow, each opening at midnight n days before today.
        Sql("DELETE FROM MXDay WHERE EntityID = 26003; INSERT INTO MXDay (EntityID, DayOpen, DayClose, CalendarDay, Title, DayType) " &
            "SELECT 26003, DATE(UTC_TIMESTAMP()) - INTERVAL n DAY, DATE(UTC_TIMESTAMP()) - INTERVAL n - 1 DAY - INTERVAL 1 SECOND, DATE(UTC_TIMESTAMP()) - INTERVAL n DAY, 'day', 0 FROM (SELECT 0 n UNION SELECT 1 UNION SELECT 2 UNION SELECT -1) d")
        ' Every day then closes one second before the next opens, e.g. open 00:00 and close
        ' 23:59:59 the same day.
        Sql("UPDATE MXDay SET DayClose = DayOpen + INTERVAL 1 DAY - INTERVAL 1 SECOND WHERE EntityID = 26003")
        Sql("DELETE FROM TransactionSummary WHERE EntityID = 26003")
        ' The range runs from the day before yesterday through today, all days already opened, and
        ' there are no summaries yet, so the check fails.
        Dim traded As New SalesDaCheck With {.Range = New DateTimeRange(Date.UtcNow.Date.AddDays(-2), Date.UtcNow.Date)}
        Dim result = traded.CheckStore(26003)
        Assert.False(result.IsSuccessful)
        ' One summary yesterday is enough for the whole three-day range to pass, so the check does
        ' not demand sales on each day.
        Sql("INSERT INTO TransactionSummary (EntityID, TransactionDate, GrossSales) VALUES (26003, DATE(UTC_TIMESTAMP()) - INTERVAL 1 DAY, 120)")
        Assert.True(traded.CheckStore(26003).IsSuccessful)
        ' A range of tomorrow alone passes with no sales: that day exists but has not been traded
        ' yet.
        Assert.True(New SalesDaCheck With {.Range = New DateTimeRange(Date.UtcNow.Date.AddDays(1), Date.UtcNow.Date.AddDays(1))}.CheckStore(26003).IsSuccessful)
    End Sub

    ''' <summary>
    ''' Order 260010, applied 9 December, has two short lines (2 of 5 and 1 of 4) and one full line.
    ''' Order 260011, applied 2 December, is short too but lies outside 7-13 December.
    ''' </summary>
    <Fact>
    Public Sub PartialReceiveCheckListsEachReceivedOrderOfTheRangeWithAShortLineOnce()
        Sql("DELETE d FROM TransactionSupplyOrderDetail d JOIN TransactionSupplyOrder o USING (iTransaction_num) WHERE o.EntityID = 26004; DELETE FROM TransactionSupplyOrder WHERE EntityID = 26004;" &
            "INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt, iApply_dt, sStatus) VALUES (260010, 26004, 'V', '2026-12-08', '2026-12-09', 'Received'), (260011, 26004, 'V', '2026-12-01', '2026-12-02', 'Received');" &
            "INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, ItemID, fOrdered_qty, fShipped_qty) VALUES (260010, 260001, 5, 2), (260010, 260002, 4, 1), (260010, 260003, 3, 3), (260011, 260001, 5, 0)")
        Dim check As New PartialOrderReceiveDaCheck With {.Range = New DateTimeRange(#12/7/2026#, #12/13/2026#)}
        Dim result = check.CheckStore(26004)
        Assert.False(result.IsSuccessful)
        ' The order appears once however many short lines it has, and its number is the pair's
        ' Value as a string; 260011 is absent because of its dates.
        Assert.Equal({"260010"}, DirectCast(result.Data, List(Of KeyValuePair(Of Object, Object))).Select(Function(pair) pair.Value))
        ' Filling every line of 260010 makes the check pass even though 260011 stays short outside
        ' the range.
        Sql("UPDATE TransactionSupplyOrderDetail SET fShipped_qty = fOrdered_qty WHERE iTransaction_num = 260010")
        Assert.True(check.CheckStore(26004).IsSuccessful)
    End Sub

    ''' <summary>
    ''' Configuration enum 66 is set to 20. The applied count 'Wednesday close' counted 15 of item
    ''' 260001, recorded as a stock-count movement of 5 leaving 15 on hand, and the check finds that
    ''' count over the setting.
    ''' </summary>
    <Fact>
    Public Sub StockCountVarianceCheckListsTheDaysActualCountWhoseVarianceIsOverTheStoresTolerance()
        Sql("DELETE FROM ConfigurationSetting WHERE ConfigurationEnum = 66; INSERT INTO ConfigurationSetting (ConfigurationSettingID, ConfigurationEnum, Value) VALUES (260001, 66, '20');" &
            "DELETE FROM MXDay WHERE EntityID = 26005; INSERT INTO MXDay (EntityID, DayOpen, DayClose, CalendarDay, Title, DayType) VALUES (26005, '2026-12-09 06:00', '2026-12-10 05:59:59', '2026-12-09', 'Wed', 0), (26005, '2026-12-10 06:00', '2026-12-11 05:59:59', '2026-12-10', 'Thu', 0);" &
            "DELETE d FROM TransactionStockCountLocationDetail d JOIN TransactionStockCountLocation l USING (TransactionStockCountLocationID) WHERE l.EntityID = 26005; DELETE FROM TransactionStockCountLocation WHERE EntityID = 26005; DELETE FROM InventoryTransaction WHERE EntityID = 26005;" &
            "INSERT INTO TransactionStockCountLocation (TransactionStockCountLocationID, EntityID, StockCountName, StockCountTypeID, Status, ApplyDate) VALUES (260020, 26005, 'Wednesday close', 0, 'Applied', '2026-12-09 22:00');" &
            "INSERT INTO TransactionStockCountLocationDetail (TransactionStockCountLocationID, ItemID, StockCount) VALUES (260020, 260001, 15);" &
            "INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, TransactionType, Quantity, InventoryQty) VALUES (26005, 260001, '2026-12-09 22:00', 'StockCount', 5, 15)")
        ' A range of 9 December alone holds the count, since 22:00 falls inside that day's 06:00
        ' to 05:59:59 window.
        Dim result = New StockCountVarianceDaCheck With {.Range = New DateTimeRange(#12/9/2026#, #12/9/2026#)}.CheckStore(26005)
        Assert.False(result.IsSuccessful)
        ' Data holds one pair per offending count, and that pair's Value is itself a pair of count
        ' name and count id.
        Dim count = DirectCast(DirectCast(result.Data, List(Of KeyValuePair(Of Object, Object))).Single().Value, KeyValuePair(Of Object, Object))
        Assert.Equal({"Wednesday close", "260020"}, {count.Key, count.Value.ToString()})
        ' No count was applied within 10 December's window, so that range passes.
        Assert.True(New StockCountVarianceDaCheck With {.Range = New DateTimeRange(#12/10/2026#, #12/10/2026#)}.CheckStore(26005).IsSuccessful)
    End Sub

    ''' <summary>
    ''' Enum 39 lists the groups 260101 and 260102 separated by a bar; only item 260001 is in one of
    ''' them.
    ''' </summary>
    <Fact>
    Public Sub FoodCostIsTheCostOfTheConfiguredGroupsSalesUsageOverNetSales()
        Sql("DELETE FROM ConfigurationSetting WHERE ConfigurationEnum IN (39, 40); INSERT INTO ConfigurationSetting (ConfigurationSettingID, ConfigurationEnum, Value) VALUES (260002, 39, '260101|260102'), (260003, 40, '0');" &
            "DELETE FROM MXDay WHERE EntityID = 26006; INSERT INTO MXDay (EntityID, DayOpen, DayClose, CalendarDay, Title, DayType) VALUES (26006, '2026-12-09 06:00', '2026-12-10 05:59:59', '2026-12-09', 'Wed', 0);" &
            "REPLACE INTO Item (ItemID, ItemCode, ItemGroupID) VALUES (260001, 'DA260001', 260101), (260002, 'DA260002', 260103);" &
            "DELETE FROM TransactionItem WHERE EntityID = 26006; INSERT INTO TransactionItem (EntityID, ItemID, TransactionTime, InventoryCost) VALUES (26006, 260001, '2026-12-09 12:00', 30), (26006, 260001, '2026-12-10 07:00', 99), (26006, 260002, '2026-12-09 12:00', 50);" &
            "DELETE FROM TransactionCashDetail WHERE EntityID = 26006; INSERT INTO TransactionCashDetail (EntityID, TransactionDate, Terminal, SubAccount) VALUES (26006, '2026-12-09', 220, 20)")
        ServiceCache.ClearAll(False) ' the group settings are read afresh
        Dim check = IoC.Resolve(Of FoodCostDaCheck)()
        check.Range = New DateTimeRange(#12/9/2026#, #12/9/2026#)
        Dim result = check.CheckStore(26006)
        ' The 99 at 07:00 on the 10th falls after the day's 05:59:59 close, and the 50 belongs to
        ' group 260103, so only 30 counts. The 15 fits net sales of 200, the terminal 220 less the
        ' sub-account 20: 30 / 200 = 15%.
        Assert.Equal(15D, CDec(result.Value))
        ' The percentage is padded to seven characters with two decimals, so 15.00% gets one
        ' leading space.
        Assert.Equal(" 15.00%", result.DisplayValue)
    End Sub

    ''' <summary>
    ''' Enum 51 names subgroup 260201. Item 260003 is in that subgroup and counts; item 260004 has
    ''' 260201 only as its group and is left out.
    ''' </summary>
    <Fact>
    Public Sub PackagingCostOfEachStoreOfAListIsItsSubGroupsSalesUsageOverNetSales()
        ' Enum 40 reuses id 260003 as in the food-cost test, and the delete of enum 40 just before
        ' it keeps the insert from clashing.
        Sql("DELETE FROM ConfigurationSetting WHERE ConfigurationEnum IN (51, 40); INSERT INTO ConfigurationSetting (ConfigurationSettingID, ConfigurationEnum, Value) VALUES (260004, 51, '260201'), (260003, 40, '1');" &
            "REPLACE INTO Item (ItemID, ItemCode, ItemGroupID, ItemSubGroupID) VALUES (260003, 'DA260003', 260101, 260201), (260004, 'DA260004', 260201, 260202);" &
            "DELETE FROM TransactionItem WHERE EntityID IN (26007, 26008); INSERT INTO TransactionItem (EntityID, ItemID, TransactionTime, InventoryCost) VALUES (26007, 260003, '2026-12-09 12:00', 8), (26007, 260004, '2026-12-09 12:00', 50), (26008, 260003, '2026-12-11 12:00', 9);" &
            "DELETE FROM TransactionCashDetail WHERE EntityID IN (26007, 26008); INSERT INTO TransactionCashDetail (EntityID, TransactionDate, Terminal, SubAccount) VALUES (26007, '2026-12-09', 100, 0), (26008, '2026-12-09', 100, 0)")
        ServiceCache.ClearAll(False) ' the group settings are read afresh
        Dim check = IoC.Resolve(Of PackagingCostPercentDaCheck)()
        check.Range = New DateTimeRange(#12/9/2026#, #12/9/2026#)
        Dim results = check.CheckStoreList(New List(Of Long) From {26007, 26008})
        ' Store 26007's cost of 8 against 100 gives 8%. Store 26008's only sale is on 11 December,
        ' outside the range, so it shows 0%. The results follow the order of the store list.
        Assert.Equal({"  8.00%", "  0.00%"}, results.Select(Function(r) r.DisplayValue))
    End Sub

    ' Store 26009 over 9-10 December: a cost budget of 3% in all, net sales 200, POS stock cost 30 of the food group against a theoretical usage cost of 25: an actual gap of 2.5%.
    Private Shared Sub SeedGap(ByVal gapTargetThreshold As Integer)
        ' Enum 41 takes the threshold and enum 42 the food group 260301. The 3% budget is the two
        ' type-1 rows of 1.5; the type-0 row of 900 is not part of it. Each call deletes and
        ' re-inserts every seeded row, so a second call replaces the threshold.
        Sql($"DELETE FROM ConfigurationSetting WHERE ConfigurationEnum IN (41, 42, 43, 44); INSERT INTO ConfigurationSetting (ConfigurationSettingID, ConfigurationEnum, Value) VALUES (260005, 41, '{gapTargetThreshold}'), (260006, 42, '260301'), (260007, 43, ''), (260008, 44, '0');" &
            "DELETE FROM MXDay WHERE EntityID = 26009; INSERT INTO MXDay (EntityID, DayOpen, DayClose, CalendarDay, Title, DayType) VALUES (26009, '2026-12-09 06:00', '2026-12-10 05:59:59', '2026-12-09', 'Wed', 0), (26009, '2026-12-10 06:00', '2026-12-11 05:59:59', '2026-12-10', 'Thu', 0);" &
            "DELETE FROM TransactionBudgetDetail WHERE EntityID = 26009; INSERT INTO TransactionBudgetDetail (EntityID, BudgetType, BudgetDate, Budget) VALUES (26009, 1, '2026-12-09', 1.5), (26009, 1, '2026-12-10', 1.5), (26009, 0, '2026-12-10', 900);" &
            "REPLACE INTO Item (ItemID, ItemCode, ItemGroupID) VALUES (260005, 'DA260005', 260301);" &
            "DELETE FROM TransactionItem WHERE EntityID = 26009; INSERT INTO TransactionItem (EntityID, ItemID, TransactionTime, InventoryCost) VALUES (26009, 260005, '2026-12-10 12:00', 30);" &
            "DELETE FROM InventoryTransaction WHERE EntityID = 26009; INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, TransactionType, Cost) VALUES (26009, 260005, '2026-12-10 12:00', 'Sale', 25);" &
            "DELETE FROM TransactionCashDetail WHERE EntityID = 26009; INSERT INTO TransactionCashDetail (EntityID, TransactionDate, Terminal, SubAccount) VALUES (26009, '2026-12-10', 200, 0)")
        ServiceCache.ClearAll(False) ' the gap settings are read afresh
    End Sub

    ''' <summary>
    ''' The actual gap of 2.5% lies 0.5 from the 3.00 target: inside a threshold of 1, outside a
    ''' threshold of 0.
    ''' </summary>
    <Fact>
    Public Sub GapActualCheckPassesOnlyWithinTheThresholdAroundTheTargetAndAnActualCountSuspendsADay()
        SeedGap(1)
        Dim check As New GapActualDaCheck With {.Range = New DateTimeRange(#12/9/2026#, #12/10/2026#)}
        Dim result = check.CheckStore(26009)
        Assert.Equal({"  2.50%", "  3.00"}, {result.DisplayValue, result.DisplayTarget})
        Assert.True(result.IsSuccessful)
        ' The cache clear inside SeedGap makes the check see the new threshold of 0, so the 0.5
        ' difference now fails.
        SeedGap(0)
        Assert.False(check.CheckStore(26009).IsSuccessful)
        ' An applied stock count on 10 December at 22:00, within that day, makes a range of that
        ' day alone come back suspended.
        Sql("DELETE FROM TransactionStockCountLocation WHERE EntityID = 26009; INSERT INTO TransactionStockCountLocation (EntityID, StockCountName, StockCountTypeID, Status, ApplyDate) VALUES (26009, 'Thursday', 0, 'Applied', '2026-12-10 22:00')")
        check.Range = New DateTimeRange(#12/10/2026#, #12/10/2026#)
        Assert.True(check.CheckStore(26009).IsSuspended)
    End Sub

    <Fact>
    Public Sub GapTargetCheckFailsWhenTheActualGapIsOutsideTheTarget()
        SeedGap(1)
        Dim check As New GapTargetDaCheck With {.Range = New DateTimeRange(#12/9/2026#, #12/10/2026#)}
        Dim result = check.CheckStore(26009)
        ' The target is the budget total of 3, shown as a +/- band padded to width; the 2.5 gap
        ' lies within it.
        Assert.Equal("+/-   3.00%", result.DisplayValue)
        Assert.True(result.IsSuccessful)
        ' Budgets of 1 each lower the target to 2, and the 2.5 gap falls outside +/-2, so the
        ' check fails.
        Sql("UPDATE TransactionBudgetDetail SET Budget = 1 WHERE EntityID = 26009 AND BudgetType = 1")
        Assert.False(check.CheckStore(26009).IsSuccessful)
    End Sub

    ''' <summary>
    ''' Both orders are received and applied 9 December. Only 260030 has no invoice number, so it
    ''' alone is listed and the action item points to receiving verification.
    ''' </summary>
    <Fact>
    Public Sub OrderReceiveCheckListsTheReceivedOrdersOfTheRangeStillWithoutAnInvoice()
        Sql("DELETE FROM TransactionSupplyOrder WHERE EntityID = 26010;" &
            "INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt, iApply_dt, sStatus, InvoiceNumber) VALUES (260030, 26010, 'V', '2026-12-08', '2026-12-09', 'Received', NULL), (260031, 26010, 'V', '2026-12-08', '2026-12-09', 'Received', 'INV-1')")
        Dim check As New OrderReceiveDaCheck With {.Range = New DateTimeRange(#12/7/2026#, #12/13/2026#)}
        Dim result = check.CheckStore(26010)
        Assert.False(result.IsSuccessful)
        Assert.Equal(DaActionItemEnum.ReceivingVerification, result.ActionItem.ActionValue)
        Assert.Equal({"260030"}, DirectCast(result.Data, List(Of KeyValuePair(Of Object, Object))).Select(Function(pair) pair.Value))
    End Sub

End Class
