Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.BusinessObjects.BaseSystem.Polling
Imports Brinofen.Services.BaseSystem.Polling
Imports Brinofen.Services.BaseSystem.Polling.iPOS

' Jobs of POS polling and the sales it stores, each through the program's own entry; rows seeded here use entity ids 16000-16999 and other ids 160000-169999.
Public Class PollingJobTests

    ''' <summary>
    ''' Reads a seeded configuration through the service, changes three of its fields and writes it
    ''' back. It then checks the stored row, the lookup by the new store code and the register
    ''' listing. The seeded IsPolled flag is expected to survive the update unchanged.
    ''' </summary>
    <Fact>
    Public Sub StoresPollConfigurationIsUpdatedAndItsRegistersAreListed()
        ' Deleting entity 16010's configuration and registers first lets the test run repeatedly.
        ' The two registers are inserted with number 2 before number 1, so the listing's order is
        ' tested rather than insertion order.
        Sql("DELETE FROM PollConfiguration WHERE EntityID = 16010; DELETE FROM PollPOSRegister WHERE EntityID = 16010; INSERT INTO PollConfiguration (PollConfigurationID, EntityID, POSSystem, IsPolled) VALUES (160010, 16010, '1', TRUE); " &
            "INSERT INTO PollPOSRegister (EntityID, PollPOSID, RegisterID, RegisterNumber) VALUES (16010, 1, 160012, 2), (16010, 1, 160011, 1)")
        Dim config = PollConfigurationService.GetPollConfigurationByEntity(16010)
        config.POSStoreCode = "PJ16010"
        config.AllowPOSProductUpdate = True
        config.Sched_Retries = 3
        ' The update is expected to report exactly one affected row.
        Assert.Equal(1, PollConfigurationService.PollConfiguration_Update(config))
        ' CONCAT shows the boolean columns as 1. The text therefore reads: POS system '1', the new
        ' store code, product updates allowed, three retries, and IsPolled still true.
        Assert.Equal("1 PJ16010 1 3 1", Sql("SELECT CONCAT(POSSystem, ' ', POSStoreCode, ' ', AllowPOSProductUpdate, ' ', Sched_Retries, ' ', IsPolled) FROM PollConfiguration WHERE EntityID = 16010"))
        ' The store code is only reachable through the update above, so finding entity 16010 by it
        ' shows the new value reached the column the lookup reads.
        Assert.Equal(16010L, PollConfigurationService.GetPollConfiguration_ByPOSStoreCode("PJ16010").EntityID)
        ' Register 160011 has number 1 and 160012 has number 2, so the expected sequence reverses
        ' the insertion order. Number and id rise together here, so ordering by either column
        ' gives this result.
        Assert.Equal({160011L, 160012L}, PollPOSRegisterService.GetRegistersByEntityID(16010).Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("RegisterID"))))
    End Sub

    ''' <summary>
    ''' Stores two polled sale lines for one transaction and makes the second a modifier and combo
    ''' child of the first. It then adds combo cost and stock usage, and reads all of it back joined
    ''' on the first line.
    ''' </summary>
    <Fact>
    Public Sub PolledSaleIsStoredWithItsModifierComboCostAndTheStockItUsed()
        ' Modifier, combo and cost rows can only be reached by joining to their sales item, so
        ' they are deleted before the items are; stock usage rows are deleted by entity.
        Sql("DELETE m FROM TransactionSalesItemModifier m JOIN TransactionSalesItem s ON s.TransactionSalesItemID = m.ParentID WHERE s.EntityID = 16030; DELETE c FROM TransactionSalesItemCombo c JOIN TransactionSalesItem s ON s.TransactionSalesItemID = c.ParentID WHERE s.EntityID = 16030; DELETE c FROM TransactionSalesItemCost c JOIN TransactionSalesItem s USING (TransactionSalesItemID) WHERE s.EntityID = 16030; DELETE FROM TransactionSalesItem WHERE EntityID = 16030; DELETE FROM TransactionItem WHERE EntityID = 16030")
        ' Each tuple is a sales item id and an amount. The amount is passed once as it is and once
        ' divided by 1.1, so 5.5 also yields 5.0 and 0.5 yields about 0.4545. Both lines share POS
        ' transaction 160032.
        Dim lines = {(160030L, 5.5D), (160031L, 0.5D)}.Select(Function(line) TransactionSalesItemService.TransactionSalesItem_Insert_POS(16030, 1, 1, "2026", #12/14/2026#, #12/20/2026#, 12, line.Item1, 1, line.Item2, line.Item2 / 1.1D, 0.1, 1, #12/14/2026 12:00:00 PM#, 0,
            0, Date.MinValue, 0, Date.MinValue, 0, Date.MinValue, "December", 160032, "7 Ann", 1, 0, Date.MinValue, 0, Date.MinValue, 0, Nothing, 1, 1, Nothing, Nothing, 0, "Standard", Nothing, 0, 160033, #12/14/2026#, Nothing, 1, Nothing, Nothing, Nothing, Nothing, Nothing)).ToArray()
        ' Each insert returns the new line's id; the later calls use these ids as parent and
        ' child.
        Assert.True(lines.All(Function(id) id > 0))
        Assert.Equal(1, TransactionSalesItemModifierService.Insert(lines(1), lines(0)))
        Dim parent As Long
        ' The parent id comes back through the ByRef argument, and the same variable is reused for
        ' the combo check below.
        Assert.True(TransactionSalesItemModifierService.IsChildInModifier(lines(1), parent))
        Assert.Equal(lines(0), parent)
        ' The argument order is again child then parent; the three decimals that follow are stored
        ' with the combo link.
        Assert.Equal(1, TransactionSalesItemService.InsertTransactionSalesItemCombo(lines(1), lines(0), 6D, 0.5D, 0.4D))
        Assert.True(TransactionSalesItemService.IsChildInPOSCombo(lines(1), parent) AndAlso parent = lines(0))
        ' This call returns nothing, so its effect shows only as the SalesCost of 2.5000 in the
        ' final query.
        TransactionSalesItemService.InsertComboCosts(2.5D, lines(1), lines(0))
        Assert.Equal(1, TransactionItemService.Insert(16030, 160034, 0.25, #12/14/2026 12:00:00 PM#, 1.2, lines(0), "kg", #12/14/2026#, Nothing))
        Assert.Equal("160030 5.5000 160032 0.25 kg 2.5000", Sql($"SELECT CONCAT(s.SalesItemID, ' ', s.Sales_Incl_GST, ' ', s.POSTransactionID, ' ', i.InventoryQty, ' ', i.InventoryUnit, ' ', c.SalesCost) FROM TransactionSalesItem s JOIN TransactionItem i ON i.TransactionSalesItemID = s.TransactionSalesItemID JOIN TransactionSalesItemCost c ON c.TransactionSalesItemID = s.TransactionSalesItemID WHERE s.TransactionSalesItemID = {lines(0)}"))
    End Sub

    <Fact>
    Public Sub TransactionsSalesItemsAreCopiedInBulkUnderNewIds()
        ' The second row has a NULL clerk so that the test can see whether nulls survive the copy.
        Sql("DELETE FROM TransactionSalesItem WHERE EntityID = 45000; INSERT INTO TransactionSalesItem (EntityID, SalesItemID, Sales_Incl_GST, TransactionTime, SequenceNo, ClerkIDName) VALUES (45000, 450001, 5.5, '2026-12-14 12:00', 1, '7 Ann'), (45000, 450002, 0.25, '2026-12-14 12:00', 2, NULL)")
        ' The listing picks rows by entity and transaction time, and the bulk insert writes them
        ' back. Each original therefore appears twice afterwards.
        TransactionSalesItemService.BulkInsert(TransactionSalesItemService.ListByEntityIDTransactionTime(45000, #12/14/2026 12:00:00 PM#))
        ' Ordering by SalesItemID and then by row id places each original next to its copy. IFNULL
        ' shows the NULL clerk as '-', proving the copy kept NULL and did not store an empty
        ' string.
        Assert.Equal("450001 5.5000 7 Ann|450001 5.5000 7 Ann|450002 0.2500 -|450002 0.2500 -", Sql("SELECT GROUP_CONCAT(CONCAT(SalesItemID, ' ', Sales_Incl_GST, ' ', IFNULL(ClerkIDName, '-')) ORDER BY SalesItemID, TransactionSalesItemID SEPARATOR '|') FROM TransactionSalesItem WHERE EntityID = 45000 AND TransactionTime = '2026-12-14 12:00'"))
    End Sub

    ''' <summary>
    ''' A location is found only when both its id and its owning entity match. The same id checked
    ''' under entity 16036 is reported as missing.
    ''' </summary>
    <Fact>
    Public Sub OffsiteLocationOfAnotherStoreIsUnknown()
        Sql("DELETE FROM OffsiteSalesLocation WHERE OffsiteSalesLocationID = 160035; INSERT INTO OffsiteSalesLocation (OffsiteSalesLocationID, EntityID, Description) VALUES (160035, 16035, 'Stadium kiosk')")
        Assert.True(Sales.OffsiteSalesLocationService.CheckLocationExists(160035, 16035))
        Assert.False(Sales.OffsiteSalesLocationService.CheckLocationExists(160035, 16036))
    End Sub

    ''' <summary>
    ''' Writes each kind of tender-side record against summary 160040 and reads each one back
    ''' through its own service.
    ''' </summary>
    <Fact>
    Public Sub PolledPaymentsDiscountsRefundsPromosTaxesAndVoidsAreStoredAgainstTheirTransactionAndReadBack()
        ' The deletes cover every table written below. The tax detail type is reseeded by its code
        ' because the test looks it up by code, not by id.
        Sql("DELETE FROM TransactionPayment WHERE TransactionSummaryID = 160040; DELETE FROM TransactionDiscount WHERE TransactionSummaryID = 160040; DELETE FROM TransactionRefund WHERE TransactionSummaryID = 160040; " &
            "DELETE FROM TransactionPromo WHERE TransactionSummaryID = 160040; DELETE FROM TransactionTaxDetail WHERE TransactionSummaryID = 160040; DELETE FROM TransactionSalesItemVoid WHERE TransactionSummaryID = 160040; " &
            "DELETE FROM TaxDetailType WHERE Code = 'T160045'; INSERT INTO TaxDetailType (Code, Description) VALUES ('T160045', 'GST 160045')")
        ' InsertAndReturn gives back the stored record, so its Amount can be checked directly.
        Assert.Equal(12.5D, Sales.TransactionPaymentService.InsertAndReturn(160040, 3, 12.5D, 1, 1).Amount)
        Dim discountId As Long?
        ' The function result reports success, and the new discount id comes back through the
        ' ByRef Long? argument.
        Assert.True(Sales.TransactionDiscountService.Insert(160040, 4, 1.5D, 1, 2, Nothing, "Staff", discountId))
        Assert.True(discountId > 0)
        ' The refund service is resolved from the container through its interface instead of being
        ' called statically.
        Assert.True(Common.IoC.Resolve(Of Interfaces.ITransactionRefundService)().Insert(160040, 5, 160041, "Ann", 160042, Nothing))
        ' CONCAT_WS joins three single-row subqueries with '|'. They give the payment type and
        ' amount, then the discount type, amount and comment, then the refund type, authoriser and
        ' parent POS transaction.
        Assert.Equal("3 12.5000|4 1.5000 Staff|5 Ann 160042", Sql("SELECT CONCAT_WS('|', (SELECT CONCAT(PaymentTypeID, ' ', Amount) FROM TransactionPayment WHERE TransactionSummaryID = 160040), " &
            "(SELECT CONCAT(DiscountTypeID, ' ', Amount, ' ', Comment) FROM TransactionDiscount WHERE TransactionSummaryID = 160040), (SELECT CONCAT(RefundTypeID, ' ', AuthoriserName, ' ', ParentPOSTransactionID) FROM TransactionRefund WHERE TransactionSummaryID = 160040))"))
        Assert.Equal("Staff", Sales.TransactionDiscountService.GetByTransactionSummaryId(160040).Single().Comment)
        ' ListByTransactionSummaryId returns a single object here, whose authoriser is read
        ' directly.
        Assert.Equal("Ann", Common.IoC.Resolve(Of Interfaces.ITransactionRefundService)().ListByTransactionSummaryId(160040).AuthoriserName)
        Assert.Equal("Bob", Sales.TransactionPromoService.InsertAndReturn(160040, 6, 2D, 1, 3, Nothing, 160043, "Bob").AuthoriserName)
        ' The seeded code resolves to a type whose generated id feeds the tax insert below.
        Dim taxType = Sales.TransactionTaxDetailService.GetByCode("T160045")
        Assert.Equal("GST 160045", taxType.Description)
        Assert.Equal(0.75D, Sales.TransactionTaxDetailService.InsertAndReturn(160040, taxType.TaxDetailTypeID, 0.75D).Amount)
        Assert.True(Sales.TransactionSalesItemVoidService.Insert(160040, 160044, 8, 4D, 1, 4, Nothing, Nothing))
        ' Exactly one void is stored for the summary, and it carries sales item 160044 from the
        ' second argument.
        Assert.Equal(160044, Sales.TransactionSalesItemVoidService.GetByTransactionSummaryId(160040).Single().SalesItemID)
    End Sub

    ''' <summary>
    ''' Each translator creates a type the first time it sees a POS code for a PollPOSID, and
    ''' returns the same record on later calls.
    ''' </summary>
    <Fact>
    Public Sub TillCodesAreStoredOnFirstSightAndFoundAfterwardsUnderTheirIds()
        Sql("DELETE FROM VoidType WHERE PollPOSID = 160050; DELETE FROM RefundType WHERE PollPOSID = 160050; DELETE FROM PettyCashSubType WHERE PollPOSID = 160050; " &
            "DELETE FROM PromoType WHERE PollPOSID = 160050; DELETE FROM DiscountType WHERE PollPOSID = 160050; DELETE FROM PaymentType WHERE PollPOSID = 160050")
        Dim created = Sales.VoidTypeService.TranslateType(160050, "V1", "Manager void")
        ' A second call with the same code but different text yields the same id.
        Assert.Equal(created.VoidTypeID, Sales.VoidTypeService.TranslateType(160050, "V1", "Other text").VoidTypeID)
        ' A count of 1 with the first description shows the second call neither added a row nor
        ' overwrote the text.
        Assert.Equal("1 Manager void", Sql("SELECT CONCAT(COUNT(*), ' ', MAX(Description)) FROM VoidType WHERE PollPOSID = 160050"))
        ' The created record returns its code along with its generated id.
        Assert.Equal(Sql("SELECT CONCAT(VoidTypeID, ' V1') FROM VoidType WHERE PollPOSID = 160050"), $"{created.VoidTypeID} {created.Code}")
        ' The petty cash translator takes an extra leading argument, 2, before the PollPOSID. The
        ' other four take the PollPOSID, code and description.
        Dim types = {Sales.RefundTypeService.TranslateType(160050, "R1", "Refund").RefundTypeID, Sales.PettyCashSubTypeService.TranslateType(2, 160050, "P1", "Milk").PettyCashSubTypeID,
                     Sales.PromoTypeService.TranslateType(160050, "M1", "Meal deal").PromoTypeID, Sales.DiscountTypeService.TranslateType(160050, "D1", "Staff").DiscountTypeID,
                     Sales.PaymentTypeService.TranslateType(160050, "C1", "Cash").PaymentTypeID}
        ' Each subquery returns the single row created for 160050. Joined with spaces, they must
        ' match the array's ids in the same order.
        Assert.Equal(Sql("SELECT CONCAT_WS(' ', (SELECT RefundTypeID FROM RefundType WHERE PollPOSID = 160050), (SELECT PettyCashSubTypeID FROM PettyCashSubType WHERE PollPOSID = 160050), " &
            "(SELECT PromoTypeID FROM PromoType WHERE PollPOSID = 160050), (SELECT DiscountTypeID FROM DiscountType WHERE PollPOSID = 160050), (SELECT PaymentTypeID FROM PaymentType WHERE PollPOSID = 160050))"), String.Join(" ", types))
    End Sub

    <Fact>
    Public Sub DriveThruTimesAreReadBackAndOnlyCompleteCarsCount()
        Sql("DELETE FROM TransactionServiceTime WHERE EntityID = 16060")
        ' Each tuple is an event name, a transaction id and a number of seconds after noon.
        ' Transaction 160060 has order, queued order, window and total events. 160061 has only a
        ' counter event, and 160062 has order and window events but no total.
        For Each e In {("ORDER1", 160060L, 0), ("QORDER1", 160060L, 30), ("WINDOW1", 160060L, 90), ("TOTAL", 160060L, 120), ("COUNTER", 160061L, 10), ("ORDER1", 160062L, 40), ("WINDOW1", 160062L, 70)}
            ' The seconds offset is added to the event time and also passed as the last argument.
            Assert.True(TransactionServiceTimeService.Insert(16060, 0, Nothing, #12/14/2026 12:00:00 PM#.AddSeconds(e.Item3), e.Item1, e.Item2, 7, "Ann", Nothing, e.Item3) > 0)
        Next
        Dim service = Common.IoC.Resolve(Of Interfaces.ITransactionServiceTimeService)()
        Dim driveThru = service.GetDriveThruSpeedOfService(16060, #12/14/2026#, #12/14/2026#)
        ' The counter event of 160061 is left out, while the events of the other two transactions
        ' appear in insertion order.
        Assert.Equal({"ORDER1", "QORDER1", "WINDOW1", "TOTAL", "ORDER1", "WINDOW1"}, driveThru.Select(Function(t) t.ServiceEvent))
        ' Of the two drive-thru transactions only 160060 remains valid. 160062 lacks the queued
        ' order and total events that 160060 has.
        Assert.Equal({160060L}, service.GetValidSOSTransaction(driveThru).Select(Function(t) t.TransactionSummaryID).Distinct())
        ' The per-transaction map includes all three transactions, including the counter-only one,
        ' so it is not limited to drive-thru events.
        Assert.Equal({160060L, 160061L, 160062L}, TransactionServiceTimeService.GetPosTransactionServiceTimes(16060, #12/14/2026#).Keys)
    End Sub

    <Fact>
    Public Sub StoreTrafficAndWeeklyTrackingAreStoredOnceADay()
        Sql("DELETE FROM TrafficData WHERE EntityID = 16070; DELETE FROM TransactionTrackingData WHERE EntityID = 16070")
        ' The insert is expected to affect one row.
        Assert.Equal(1, TrafficDataService.TrafficData_Insert(16070, #12/14/2026#, 600, 42))
        ' Reading by business day and reading time 600 returns the single reading, with count 42.
        Assert.Equal(42, TrafficDataService.GetTrafficDataByEntityIDBusinessDayReadingTime(16070, #12/14/2026#, 600).Single().TrafficCount)
        Dim first = TransactionTrackingDataService.InsertUpdate(16070, #12/14/2026#, "Waste", 10D, "bread")
        Assert.True(first > 0)
        ' A second call for the same entity, day and type returns the first id, so it updates the
        ' row instead of inserting a new one.
        Assert.Equal(first, TransactionTrackingDataService.InsertUpdate(16070, #12/14/2026#, "Waste", 12D, "bread and milk"))
        ' This row lies seven days after the first, in the following week.
        TransactionTrackingDataService.InsertUpdate(16070, #12/21/2026#, "Waste", 3D, "next week")
        ' A date six days after the first row finds only that row, with the updated 12, and not
        ' the row seven days later.
        Assert.Equal(12D, TransactionTrackingDataService.SelectByEntityIDDateType(16070, #12/20/2026#, "Waste").Single().Amount)
        ' The stored row holds the amount and comments of the second call.
        Assert.Equal("12.0000 bread and milk", Sql("SELECT CONCAT(Amount, ' ', Comments) FROM TransactionTrackingData WHERE EntityID = 16070 AND TransactionDate = '2026-12-14'"))
    End Sub

    <Fact>
    Public Sub AuthorisedWeekIsStoredOnceThenItsStatusChanges()
        ' REPLACE gives entity 16080 type 3 and owner 16081, so the values copied into the status
        ' row can be checked.
        Sql("DELETE FROM TransactionStatus WHERE EntityID = 16080; REPLACE INTO Entity (EntityID, EntityTypeID, OwnerEntityID) VALUES (16080, 3, 16081)")
        Dim status = TransactionStatusService.AuthoriseSales(16080, "2026", #12/7/2026#, #12/13/2026#, 50, 2)
        Assert.True(status.TransactionStatusID > 0)
        ' The status row starts at status 1 and carries the entity's type and owner.
        Assert.Equal("1 3 16081", Sql("SELECT CONCAT(SalesSummaryStatus, ' ', EntityTypeID, ' ', OwnerEntityID) FROM TransactionStatus WHERE EntityID = 16080"))
        ' Authorising the same week again, now with status 2.
        TransactionStatusService.AuthoriseSales(16080, "2026", #12/7/2026#, #12/13/2026#, 50, 2)
        ' The list also names entity 16082, which has no rows. Single shows that the repeat call
        ' did not add a row for 16080.
        Dim week = TransactionStatusService.GetTransactionStatusByEntityList("16080,16082", "2026", #12/7/2026#, #12/13/2026#).Single()
        ' The id matches the first call but the status is now 2, so the repeat call updated the
        ' existing row.
        Assert.Equal({status.TransactionStatusID, 2L}, {week.TransactionStatusID, CLng(week.SalesSummaryStatus)})
    End Sub

    <Fact>
    Public Sub WeeksSalesGeneralRowIsAddedFromThePosAndANonPolledDayIsSavedOnce()
        Sql("DELETE FROM TransactionSalesGeneral WHERE EntityID = 16090")
        ' The insert returns the new row's id. The owner entity 16091 passed last is expected in
        ' the read-back below.
        Dim id = TransactionSalesService.SalesGeneralInsertPOS(16090, "2026", #12/7/2026#, #12/13/2026#, 50, 3, 16091)
        Assert.True(id > 0)
        ' One row is affected, and it sets the waste and discount values checked below.
        Assert.Equal(1, TransactionSalesService.SalesGeneralUpdateFromPos(id, 12.5, 30, 4, 2))
        Dim week = TransactionSalesService.GetSalesGeneralTransactionsByWeek(16090, "2026", #12/7/2026#, #12/13/2026#).Tables(0).Rows.Cast(Of DataRow)().Single()
        ' The week's single row is read back by id, waste, discounts and owner.
        Assert.Equal($"{id} 12.5 30 16091", $"{week("TransactionSalesGeneralID")} {week("Waste")} {week("Discounts")} {week("OwnerEntityID")}")
        Sql("DELETE FROM TransactionSummary WHERE EntityID = 16090")
        For Each gross In {110D, 121D}
            ' The same day is saved twice with different gross sales, and both calls report a
            ' positive id.
            Assert.True(SalesSummaryService.SaveNonPolled(New SalesSummary With {.GrossSales = gross, .Tax = 11D, .CustomerCount = 20}, 16090, #12/8/2026#, #12/7/2026#, #12/13/2026#, 50, "2026", New BusinessUser With {.FullName = "Ann"}) > 0)
        Next
        ' The range holds a single row, so the day is stored only once.
        Assert.Equal({110D}, SalesSummaryService.ListByEntityDateRange(16090, #12/7/2026#, #12/13/2026#).Select(Function(day) day.NetSales))
    End Sub

    <Fact>
    Public Sub OnAccountChargesAreListedByTypeAndStatusAndExportedForTheStores()
        ' The rows vary entity, type, status and date, so each filter below can be seen excluding
        ' something.
        Sql("DELETE FROM TransactionARCharge WHERE EntityID BETWEEN 16100 AND 16102; INSERT INTO TransactionARCharge (iTransaction_num, EntityID, TransactionType, Status, TransactionDate, Amount) VALUES " &
            "(160100, 16100, 1, 'Open', '2026-12-14', 20), (160101, 16100, 1, 'Exported', '2026-12-13', 30), (160102, 16100, 2, 'Open', '2026-12-12', 40), (160103, 16101, 1, 'Open', '2026-12-14', 50), (160104, 16102, 1, 'Open', '2026-12-14', 60)")
        ' Only 160100 matches entity 16100, type 1 and Open; 160101 is Exported and 160102 has
        ' type 2.
        Assert.Equal({160100L}, TransactionARChargeService.ListByEntityTypeStatus(16100, 1, "Open").Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("iTransaction_num"))))
        ' The export ignores type and status but keeps only the listed entities, so 16102's row is
        ' dropped. The rows come ordered by entity, then by rising date: 160102, 160101 and 160100
        ' for 16100, then 160103 for 16101.
        Assert.Equal({160102L, 160101L, 160100L, 160103L}, TransactionARChargeService.GetExportData("16100,16101").Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("iTransaction_num"))))
    End Sub

    <Fact>
    Public Sub IposProductIsRelinkedToTheSalesItemAndStaffPasswordIsChanged()
        ' Product key 160112 is seeded with no sales item, ready to be linked below.
        Sql("DELETE FROM IPOSProducts WHERE SalesItemID = 160110 OR ProductKey IN ('160111', '160112'); DELETE FROM IPOSStaff WHERE UserID = 160113; INSERT INTO IPOSProducts (ProductKey, ProductName) VALUES ('160112', 'Toastie')")
        iPOSService.InsertUpdateIposProduct(New iPOS.Product With {.SalesItemID = 160110, .ProductKey = "160111", .ProductName = "Panini", .Price = 4.5D, .Active = True})
        Assert.Equal("Panini", iPOSService.GetIposProductBySalesItemId(160110).ProductName)
        ' Links key 160112 to sales item 160110, with the final flag set to True.
        iPOSService.LinkProductKeySalesItem(160112, 160110, True)
        ' After linking, only the newly linked key is listed for the item, and key 160111 inserted
        ' above no longer appears under it.
        Assert.Equal({"160112 Toastie"}, iPOSService.GetIposProductListBySalesItemId(160110).Cast(Of iPOS.Product)().Select(Function(p) $"{p.ProductKey} {p.ProductName}"))
        Assert.Equal(1, iPOSService.InsertUpdateIposStaffByUserID(New iPOS.Staff With {.UserID = 160113, .PosSecurity = "7", .BackOfficePassword = "old", .ClockOperator = True}))
        ' Only the password is supplied for this update, and it reports one affected row.
        Assert.Equal(1, iPOSService.UpdateIposStaffBackOfficePassword(New iPOS.Staff With {.UserID = 160113, .BackOfficePassword = "new"}))
        Assert.Equal("new", iPOSService.GetIposStaffByUserID(160113).BackOfficePassword)
    End Sub

    <Fact>
    Public Sub PosItemCodeTranslatesToItsSystemCodeAndAnUndefinedSaleIsLogged()
        ' Two translations are seeded for one PollPOSID: an Item code with service type 2, and a
        ' Media code.
        Sql("DELETE FROM PosCodeTranslation WHERE PollPOSID = 160120; DELETE FROM ExceptionLog WHERE EntityID = 16120; INSERT INTO PosCodeTranslation (PollPOSID, POSCodeID, TranslationType, SystemCode, ServiceTypeId) VALUES (160120, 160121, 'Item', 'LATTE', 2), (160120, 160122, 'Media', 'CASH', 0)")
        Assert.Equal("LATTE", PosCodeTranslationService.GetItemTranslation(160120, 160121).SystemCode)
        ' The item lookup returns Nothing for the Media translation even though its PollPOSID
        ' matches.
        Assert.Null(PosCodeTranslationService.GetItemTranslation(160120, 160122))
        Dim systemCode As String = Nothing, serviceTypeId As Integer
        ' The system code and service type come back through ByRef arguments.
        Assert.True(PosCodeTranslationService.GetSystemCodeServiceType(160120, 160121, systemCode, serviceTypeId))
        Assert.Equal("LATTE 2", $"{systemCode} {serviceTypeId}")
        Assert.Equal(1, ExceptionService.InsertUndefinedItem(16120, "2026", #12/7/2026#, #12/13/2026#, 50, #12/14/2026 9:00:00 AM#, 3.5, 1, "Mystery muffin", 160123, 2, 160124, 160125, "A"))
        ' The log row has exception code UndefinedSalesItem and carries the item description and
        ' id passed above.
        Assert.Equal("UndefinedSalesItem Mystery muffin 160123", Sql("SELECT CONCAT(ExceptionCode, ' ', PollItem, ' ', PollItemID) FROM ExceptionLog WHERE EntityID = 16120"))
    End Sub

    <Fact>
    Public Sub PosCustomFunctionRunsItsProcedureWithTheParametersItNames()
        ' Period 1 of fiscal year 2095 spans seven days. The two daily budget rows, 25 and 15,
        ' fall inside that period.
        Sql("DELETE FROM PeriodDetail WHERE sFiscalyear = '2095'; INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES ('2095', 1, '2095-01-01', '2095-01-07 23:59:59');
             DELETE FROM TransactionBudget WHERE EntityID = 34120; DELETE FROM TransactionBudgetDetail WHERE EntityID = 34120;
             INSERT INTO TransactionBudgetDetail (EntityID, BudgetDate, Budget) VALUES (34120, '2095-01-02', 25), (34120, '2095-01-03', 15)")
        ' The procedure is named by a string, and its values are passed positionally.
        POSCustomFunctionService.Execute("qryMMSTransactionBudget_UpdateFromBudgetDetail", 34120, "2095", #1/1/2095#, #1/7/2095#, 1, #1/3/2095#, 1, 340120, 0, 0, 0, "", 0, 0, "", "", "", "", 1, #1/3/2095#)
        ' 25 + 15 = 40, summed into the budget row for entity 34120 in fiscal year 2095.
        Assert.Equal(40D, CDec(Sql("SELECT Budget FROM TransactionBudget WHERE EntityID = 34120 AND FiscalYear = '2095'")))
    End Sub

    <Fact>
    Public Sub UnknownSystemCodeHasNoPosCode()
        Sql("DELETE FROM PosCodeTranslation WHERE PollPOSID = 160126")
        ' A system code with no translation for the PollPOSID gives -1.
        Assert.Equal(-1L, PosCodeTranslationService.GetPosCodeID(160126, "NOPE"))
    End Sub

    <Fact>
    Public Sub RegisterNumberUnknownAtTheStoreIsNotAPollRegister()
        ' Register id 160013 is used at two entities, under different PollPOSIDs.
        Sql("DELETE FROM PollPOSRegister WHERE EntityID IN (16011, 16012); INSERT INTO PollPOSRegister (EntityID, PollPOSID, RegisterID, RegisterNumber) VALUES (16011, 1, 160013, 3), (16012, 2, 160013, 3)")
        Assert.True(PollPOSRegisterService.IsPollPosRegister(16011, 3))
        ' Register number 4 is not seeded for entity 16011.
        Assert.False(PollPOSRegisterService.IsPollPosRegister(16011, 4))
        ' Looking up by PollPOSID and register id tells the two entities apart. The first call
        ' passes an extra True.
        Assert.Equal({16011, 16012}, {PollPOSRegisterService.GetEntityId(1, 160013, True), PollPOSRegisterService.GetEntityId(2, 160013)})
    End Sub

    <Fact>
    Public Sub PolledTransactionAndItsMessageAreTakenOnceAndASecondOfTheSameIsRefused()
        Sql("DELETE FROM PolledDataTransactionHeader WHERE EntityID = 16000; DELETE FROM PolledLogTransaction WHERE EntityID = 16000")
        ' The first pass expects an insert (True) and the second a refusal (False) for the same
        ' entity and POS transaction. Each pass commits its own transaction, so the second sees
        ' the first's row.
        For Each expected In {True, False}
            Dim transaction = DataUtility.BeginTransaction()
            Assert.Equal(expected, PolledDataTransactionService.CheckUniqueAndInsert(16000, 160000, 2, #12/14/2026 10:15:00 AM#, #12/14/2026#, 1, True, transaction))
            DataUtility.CommitTransaction(transaction)
        Next
        ' Exactly one header row exists, confirming the refusal wrote nothing.
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM PolledDataTransactionHeader WHERE EntityID = 16000 AND POSTransactionID = 160000"))
        ' Inserting a header directly, for another POS transaction, returns a positive id.
        Assert.True(PolledDataTransactionService.InsertTransactionHeader(16000, 160001, 2, #12/14/2026 10:16:00 AM#, 1) > 0)
        Assert.True(PolledDataTransactionService.InsertLog(16000, "2026", #12/14/2026#, #12/20/2026#, 12, "Radiant", 3, "Sales", "PJ160003.xml", 1, 1, "polled", "Polling", "Import", #12/14/2026 10:15:00 AM#) > 0)
        Sql("DELETE FROM PolledDataTransactionMessageProcessing WHERE UniqueMessageId = 'PJ160002'")
        Dim first = DataUtility.BeginTransaction()
        ' The first begin for message PJ160002 is committed, leaving its processing row in place.
        PolledDataTransactionService.BeginUniqueMessageProcessing("PJ160002", first)
        DataUtility.CommitTransaction(first)
        Dim second = DataUtility.BeginTransaction()
        ' A second begin for the same message id, in a new transaction, throws an SqlException
        ' while the first row remains.
        Assert.Throws(Of SqlClient.SqlException)(Sub() PolledDataTransactionService.BeginUniqueMessageProcessing("PJ160002", second))
        ' The failed transaction is rolled back, leaving only the committed row.
        DataUtility.RollbackTransaction(second)
        Dim ending = DataUtility.BeginTransaction()
        PolledDataTransactionService.EndUniqueMessageProcessing("PJ160002", ending)
        DataUtility.CommitTransaction(ending)
        ' After the end call is committed, no processing row remains for the message.
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM PolledDataTransactionMessageProcessing WHERE UniqueMessageId = 'PJ160002'"))
    End Sub

    <Fact>
    Public Sub UniqueMessageProcessingOutsideATransactionIsRefused()
        ' Passing Nothing instead of a transaction raises an MxException.
        Assert.Throws(Of MMS.Utilities.MxException)(Sub() PolledDataTransactionService.BeginUniqueMessageProcessing("PJ160001", Nothing))
    End Sub

    <Fact>
    Public Sub LeasedMachineRetrievesItsStoresPosCommandAndTheResponseIsReadBack()
        ' The store uses POS system '1' with staff updates allowed; the next test contrasts this
        ' with '7'.
        Sql("DELETE FROM SessionCommandResponse WHERE EntityID = 16001; DELETE FROM SessionCommand WHERE EntityID = 16001; DELETE FROM Session WHERE MachineID = '160001'; " &
            "REPLACE INTO PollConfiguration (EntityID, POSSystem, AllowPOSStaffUpdate) VALUES (16001, '1', TRUE)")
        Assert.NotNull(SessionService.CreateLease("160001", "LiveLink", "K160001", 30, "127.0.0.1", "5.1"))
        ' The lease status returns the session key given when the lease was created.
        Assert.Equal("K160001", SessionService.GetLeaseStatus("160001", "LiveLink").SessionKey)
        ' Activation binds machine 160001's session to entity 16001 and reports it as active.
        Dim status = SessionService.ActivateService("160001", SessionServiceType.LiveLink, 16001)
        Assert.Equal("16001 K160001 True", $"{status.EntityID} {status.SessionKey} {status.Active}")
        ' One command is queued for the store.
        Assert.Equal(1, SessionService.SendPosCommand(16001, SessionService.IposCommandType.iPOSStaffUpdate.ToString(), 0))
        ' The machine retrieves exactly one message, the command just queued.
        Dim message = SessionService.RetrieveMessage("160001", "LiveLink").Tables(0).Rows.Cast(Of DataRow)().Single()
        Assert.Equal("iPOSStaffUpdate", message("CommandType"))
        Dim commandId = CInt(message("SessionCommandID"))
        ' The response is keyed by the retrieved command id, so it can be read back as that
        ' command's last response.
        Dim response As New SessionCommandResponse With {.SessionCommandID = commandId, .EntityID = 16001, .MachineID = 160001, .ResponseID = 160002, .ResponseDate = #12/14/2026 10:00:00 AM#, .Response = "Staff updated", .Status = 1}
        Assert.True(SessionService.AddResponseIfNotExists(response))
        Assert.Equal("Staff updated", SessionService.GetLastResponse(commandId).Response)
    End Sub

    <Fact>
    Public Sub PosCommandIsNotSentToAStoreThatIsNotOnIpos()
        ' The store is on POS system '7'. Emptying its commands first keeps the count below
        ' meaningful.
        Sql("DELETE FROM SessionCommand WHERE EntityID = 16002; REPLACE INTO PollConfiguration (EntityID, POSSystem, AllowPOSStaffUpdate) VALUES (16002, '7', TRUE)")
        ' The send is refused with -1 and writes no command.
        Assert.Equal(-1, SessionService.SendPosCommand(16002, SessionService.IposCommandType.iPOSStaffUpdate.ToString(), 0))
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM SessionCommand WHERE EntityID = 16002"))
    End Sub

End Class
