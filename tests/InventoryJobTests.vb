Imports Brinofen.Common
Imports Brinofen.Data
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.Services.Interfaces
Imports Brinofen.MessageQueuing.Interfaces

' Inventory jobs: stock movements in the ledger, stock count processing, the stores' items.
' Seeded rows use entity ids 500-599 and item ids 5000-5999.
Public Class InventoryJobTests

    ''' <summary>
    ''' Reads the Quantity of the item's StockCount rows at entity 500. GROUP_CONCAT joins them in
    ''' TransactionTime order and the string is split on commas, so the array holds one value per
    ''' count, earliest first.
    ''' </summary>
    Private Shared Function CountVariances(ByVal itemId As Long) As Double()
        Return Sql($"SELECT GROUP_CONCAT(Quantity ORDER BY TransactionTime) FROM InventoryTransaction WHERE EntityID = 500 AND ItemID = {itemId} AND TransactionType = 'StockCount'").ToString().Split(","c).Select(AddressOf Double.Parse).ToArray()
    End Function

    ''' <summary>
    ''' The 06:00 count of 10 meets an empty ledger, so its variance is 10 - 0 = 10. The sale of 3,
    ''' waste of 1 and production of 0.5 then leave 6.5 on hand, and the 22:00 count of 5 gives 5 -
    ''' 6.5 = -1.5. After processing, each StockCount row's Quantity holds that variance.
    ''' </summary>
    <Fact>
    Public Sub StockCountVarianceIsTheCountLessTheOnHandAfterTheMovements()
        ' Clears entity 500's ledger so that rows from earlier runs can't shift the on-hand the
        ' variances are taken against.
        Sql("DELETE FROM InventoryTransaction WHERE EntityID = 500")
        Dim day = #12/14/2026#
        InventoryService.StockCount(500, 5000, day.AddHours(6), day, day.AddDays(1), 0, 10, 2D)
        InventoryService.DeductSale(500, 5000, day.AddHours(12), day, day.AddDays(1), 3, 15D, 6D)
        InventoryService.DeductWaste(500, 5000, day.AddHours(13), day, day.AddDays(1), 1, 2D)
        InventoryService.AddProduction(500, 5000, day.AddHours(14), day, day.AddDays(1), 0.5, 1D)
        InventoryService.StockCount(500, 5000, day.AddHours(22), day, day.AddDays(1), 0, 5, 2D)
        IoC.Resolve(Of IStockCountProcessService)().ProcessStockCountMessage(500, 5000, day, StockCountProcessType.StockCount)
        Assert.Equal({10.0, -1.5}, CountVariances(5000))
    End Sub

    ''' <summary>
    ''' Both adjustments carry the reason "dropped", one as spoilage and one as internal use. The
    ''' Single() calls therefore show that both spoilage listing types return only the spoilage row
    ''' for the business day.
    ''' </summary>
    <Fact>
    Public Sub WasteAdjustmentIsListedForItsBusinessDayAndType()
        Sql("DELETE FROM TransactionStockAdjust WHERE EntityID = 500")
        Dim day = #12/14/2026#
        ' add inserts one adjustment of item 5000 at 10:00 on the day with the given type and
        ' returns the id that is looked up at the end; only the type differs between the two
        ' calls.
        Dim add = Function(type As StockAdjustType) TransactionStockAdjustService.Insert(500, 5000, "2026", day, day.AddDays(1), 50, 1, "Ann", type, day.AddHours(10), 2D, 1, 0, 0, 0, 0, "", "", "", "", "dropped", 0, day, 0, "")
        Dim id = add(StockAdjustType.TRX_SPOILAGE_TYPE)
        add(StockAdjustType.TRX_INTERNAL_USE_TYPE)
        Assert.Equal("dropped", StockAdjustService.GetAdjustedStock(500, day, Global.Brinofen.BusinessObjects.StockAdjustmentType.IV_SPOILAGE, True).Single().TransactionStockAdjust.Reason)
        Assert.Equal("dropped", StockAdjustService.GetAdjustedStock(500, day, Global.Brinofen.BusinessObjects.StockAdjustmentType.SCH_SPOILAGE, True).Single().TransactionStockAdjust.Reason)
        Assert.Single(IoC.Resolve(Of Interfaces.ITransactionStockAdjustService)().GetTransactionStockAdjustById(id))
    End Sub

    ''' <summary>
    ''' The noon sale of 3 leaves item 5010 at -3 on hand, so a count of 2 posts 2 - (-3) = 5. The
    ''' count applied at 22:00 on the 14th falls in the one-day range, and its variance is flagged
    ''' at tolerance 10 but not at 200.
    ''' </summary>
    <Fact>
    Public Sub AppliedCountPostsItsCountedItemsAndFlagsTheVarianceOverTolerance()
        Sql("DELETE FROM InventoryTransaction WHERE EntityID = 501; DELETE FROM TransactionStockCountLocation WHERE EntityID = 501")
        Sql("INSERT INTO TransactionStockCountLocation (EntityID, StockCountName, StockCountTypeID, ApplyDate) VALUES (501, 'Night', 0, '2026-12-14 22:00')")
        Dim id As Long = Sql("SELECT MAX(TransactionStockCountLocationID) FROM TransactionStockCountLocation WHERE EntityID = 501")
        InventoryService.DeductSale(501, 5010, #12/14/2026 12:00:00 PM#, #12/14/2026#, #12/15/2026#, 3, 15D, 6D)
        ' Adds a detail row to store 501's open counts for each listed item. Only 5010 is then
        ' given a count and marked ReadyToApply, so applying skips 5011 and completes 5010.
        IoC.Resolve(Of ITransactionStockCountLocationDetailService)().InsertNewItemsIntoOpenCounts(New List(Of Long) From {501}, New List(Of Long) From {5010, 5011})
        Sql($"UPDATE TransactionStockCountLocationDetail SET StockCount = 2, ReadyToApply = TRUE WHERE TransactionStockCountLocationID = {id} AND ItemID = 5010")
        Dim skipped, complete As Integer
        ' skipped and complete come back through the arguments: one item skipped and one
        ' completed.
        InventoryProcessing.ProcessApplyItems(New Global.Brinofen.BusinessObjects.TransactionStockCountLocation With {.TransactionStockCountLocationID = id}, skipped, complete)
        Assert.Equal({1, 1}, {skipped, complete})
        Assert.Equal(5.0, Sql("SELECT Quantity FROM InventoryTransaction WHERE EntityID = 501 AND TransactionType = 'StockCount'"))
        Dim counts = IoC.Resolve(Of IInvTransactionStockCountService)()
        Dim range As New Utils.DateTimeRange(#12/14/2026#, #12/14/2026#)
        Assert.Equal("Night", counts.CheckVarianceExceedTolerance(501, range, 10, StockCountTypeEnum.Actual).Single().StockCountName)
        Assert.Empty(counts.CheckVarianceExceedTolerance(501, range, 200, StockCountTypeEnum.Actual))
    End Sub

    ''' <summary>
    ''' A TransferIn before the transfer is sent comes back RetryMe. The TransferOut completes and
    ''' mails the receiving store. The repeated TransferIn then completes, leaving -4 at store 510
    ''' and +4 at store 511 for item 5100.
    ''' </summary>
    <Fact>
    Public Sub MobileTransferIsReceivedOnlyOnceSentAndTheReceiverIsNotified()
        Dim mails As String = "/tmp/brinofen-services/mail" ' stubs/Smtp's MailDirectory
        ' Empties the mail folder so the Single() below finds only this test's notification.
        Array.ForEach(IO.Directory.GetFiles(mails), AddressOf IO.File.Delete)
        ' Resets both stores' ledgers and gives store 511 one notification address, which the sent
        ' mail must contain.
        Sql("DELETE FROM InventoryTransaction WHERE EntityID IN (510, 511); DELETE FROM AutoNotification WHERE EntityID = 511; INSERT INTO AutoNotification (NoticeType, EntityID, EmailAddress) VALUES (23, 511, 'store511@example.com')")
        Dim day = #12/14/2026#
        Dim id = TransactionTransferService.Insert(510, 511, TransactionTransferService.TransferStatus.Pending, day, day, "", "", day, day, "Ann")
        TransactionTransferService.InsertDetail(id, 5100, 4, 8D, "EA", Nothing, Nothing, 4, 0, 0, 2D)
        QueueMessageJobTests.Drain(MessageQueuing.Queues.MxQueueType.MobileClient, 1)
        ' perform sends one MobileClientStockTransfer in the given direction and asserts that Send
        ' returned True. It then processes one MobileClient message and returns its ActionResult.
        ' ApplyDate is 09:00 for TransferIn and 08:00 for TransferOut, matching the to-store and
        ' from-store dates.
        Dim perform = Function(direction As String)
                          Assert.True(New BaseSystem.Queues.MobileClientStockTransfer(New Global.Brinofen.BusinessObjects.Mobile.MobileTransferHeader With {
                              .Id = id, .FromEntityId = 510, .ToEntityId = 511, .UserName = "Ann", .TransferStatus = "Pending", .TransferDirection = direction,
                              .ApplyDate = day.AddHours(If(direction = "TransferIn", 9, 8)), .TransferFromStoreDate = day.AddHours(8), .TransferToStoreDate = day.AddHours(9)}, Nothing).Send())
                          Return QueueMessageJobTests.Process(MessageQueuing.Queues.MxQueueType.MobileClient, 1, New System.Messaging.XmlMessageFormatter({GetType(BaseSystem.Queues.MobileClientStockTransfer)}))
                      End Function
        Assert.Equal(ActionResult.RetryMe, perform("TransferIn"))
        Assert.Equal(ActionResult.Completed, perform("TransferOut"))
        Assert.Contains("store511@example.com", IO.File.ReadAllText(IO.Directory.GetFiles(mails).Single()))
        Assert.Equal(ActionResult.Completed, perform("TransferIn"))
        Assert.Equal("510:-4,511:4", Sql("SELECT GROUP_CONCAT(EntityID, ':', Quantity ORDER BY EntityID) FROM InventoryTransaction WHERE ItemID = 5100"))
    End Sub

    ''' <summary>
    ''' Production of 6 puts 5020 at 6, and a sale of 2 puts 5021 at -2. Clearing counts each item
    ''' at 0, so the StockCount rows post 0 - 6 = -6 and 0 - (-2) = 2.
    ''' </summary>
    <Fact>
    Public Sub ClearingTheStoreCountsEachItemToZero()
        Sql("DELETE FROM InventoryTransaction WHERE EntityID = 502")
        InventoryService.AddProduction(502, 5020, #12/14/2026 8:00:00 AM#, #12/14/2026#, #12/15/2026#, 6, 3D)
        InventoryService.DeductSale(502, 5021, #12/14/2026 9:00:00 AM#, #12/14/2026#, #12/15/2026#, 2, 5D, 1D)
        InventoryProcessing.ClearOnHandValuesForAStore(502, #12/14/2026 11:00:00 PM#, 0, "Ann", "closing")
        Assert.Equal("5020:-6,5021:2", Sql("SELECT GROUP_CONCAT(ItemID, ':', Quantity ORDER BY ItemID) FROM InventoryTransaction WHERE EntityID = 502 AND TransactionType = 'StockCount'"))
    End Sub

    ''' <summary>
    ''' Insert and update each return 1 for the one row. The new cost of 2.5 is seen by both the
    ''' reader and the polling info, and an item with no row at the store reads as Nothing.
    ''' </summary>
    <Fact>
    Public Sub StoreItemCostUpdateIsReadBackAndPolled()
        Sql("DELETE FROM EntityItem WHERE EntityID = 503")
        Assert.Equal(1, EntityItemService.InsertEntityItem(New Global.Brinofen.BusinessObjects.EntityItem With {.EntityID = 503, .ItemID = 5030, .InventoryUnit = "EA", .InventoryUnitCost = 1.2D, .YieldCorrectionFactor = 1D, .IntroductionDate = #12/1/2026#}))
        Assert.Equal(1, EntityItemService.UpdateInventoryUnitCost(503, 5030, 2.5, "Ann"))
        Assert.Equal(2.5D, EntityItemService.GetByEntityIDItemID_Reader(503, 5030).InventoryUnitCost)
        Dim polled = EntityItemService.GetPollingInfo(503, 5030)
        Assert.Equal({"EA", 2.5D}, {polled.InventoryUnit, polled.InventoryUnitCost})
        Assert.Null(EntityItemService.GetByEntityIDItemID_Reader(503, 5031))
    End Sub

    ''' <summary>
    ''' Store 509 already holds item 5090 at cost 4, and store 510 has no row for it. Importing the
    ''' item for all entities keeps 509's cost at 4 and gives 510 a row with PerformStockCount True.
    ''' </summary>
    <Fact>
    Public Sub ImportedItemReachesEveryStoreAndLeavesAStoresOwnSettings()
        Sql("REPLACE INTO Entity (EntityID) VALUES (509), (510); DELETE FROM EntityItem WHERE ItemID = 5090; INSERT INTO EntityItem (EntityID, ItemID, InventoryUnitCost) VALUES (509, 5090, 4)")
        EntityItemService.ImportEntityItemForAllEntity(5090, 1)
        Assert.Equal(4D, EntityItemService.GetByEntityIDItemID_Reader(509, 5090).InventoryUnitCost)
        Assert.True(EntityItemService.GetByEntityIDItemID_Reader(510, 5090).PerformStockCount)
    End Sub

    ''' <summary>
    ''' The item is saved with the classification found by name, then saved again with it set to
    ''' Nothing. Each GetById reload shows that both the link and its removal persist, and a missing
    ''' item id reads as Nothing.
    ''' </summary>
    <Fact>
    Public Sub ItemTakesTheCostClassificationSavedByNameAndLosesIt()
        Sql("DELETE FROM InventoryItemProductCostClassification WHERE ItemID = 5040; DELETE FROM ProductCostClassification WHERE Name = 'Dairy 5040'; REPLACE INTO Item (ItemID) VALUES (5040)")
        Dim classifications = IoC.Resolve(Of IProductCostClassificationService)()
        Assert.False(classifications.NameExists("Dairy 5040"))
        classifications.Save(New ProductCostClassification With {.Name = "Dairy 5040", .Description = "Milk and cheese"})
        Dim items = IoC.Resolve(Of IInventoryItemService)()
        Assert.Null(items.GetById(5041))
        Dim item = items.GetById(5040)
        Assert.Null(item.InventoryItemProductCostClassification)
        item.InventoryItemProductCostClassification = New InventoryItemProductCostClassification With {.InventoryItem = item, .ProductCostClassification = classifications.GetByName("Dairy 5040")}
        items.Save(item)
        item = items.GetById(5040)
        Assert.Equal("Dairy 5040", item.InventoryItemProductCostClassification.ProductCostClassification.Name)
        item.InventoryItemProductCostClassification = Nothing
        items.Save(item)
        Assert.Null(items.GetById(5040).InventoryItemProductCostClassification)
    End Sub

    ''' <summary>
    ''' Each call builds the same item-class use and changes only the quantity. A sale of 0.4 at 2.5
    ''' posts cost 1.0000 under sales item 900, and a sale of 0 posts no row, so 901 is absent. A
    ''' waste of 0.2 posts a spoilage adjustment of 0.5000.
    ''' </summary>
    <Fact>
    Public Sub ItemClassSaleAndWastePostTheirCostUnlessBothAreZero()
        Sql("DELETE FROM TransactionItemClass WHERE EntityID = 504; DELETE FROM TransactionItemClassAdjust WHERE EntityID = 504")
        Dim used = Function(quantity As Double) New ItemClassObject(504, 7, #12/14/2026 12:00:00 PM#, Nothing, 1, 5D, "EA", 1, 0, 54, #12/14/2026#, "KG", 2.5D, quantity)
        used(0.4).UpdateInventory_Sale(900)
        used(0).UpdateInventory_Sale(901)
        used(0.2).UpdateInventory_Waste("dropped", 7, 0)
        Assert.Equal("1.0000 900", Sql("SELECT GROUP_CONCAT(Cost, ' ', TransactionSalesItemID) FROM TransactionItemClass WHERE EntityID = 504"))
        Assert.Equal("TRX_SPOILAGE_TYPE 0.5000", Sql("SELECT CONCAT(AdjustType, ' ', Cost) FROM TransactionItemClassAdjust WHERE EntityID = 504"))
    End Sub

    ''' <summary>
    ''' Item 5050 gets +10 at 08:00 on the 14th and -3 at 10:00 on the 15th (34 hours on), so the
    ''' two days close at 10 and 7. The backdated sale of 1 at 20:00 on the 14th, processed after
    ''' both days, lowers them to 9 and 6. Item 5051 closes at 4 on both days.
    ''' </summary>
    <Fact>
    Public Sub DailyBalanceIsEachItemsOnHandAtTheDaysEndAndFollowsABackdatedSale()
        Sql("DELETE FROM InventoryTransaction WHERE EntityID = 505; DELETE FROM DailyStockBalance WHERE EntityID = 505")
        Dim day = #12/14/2026#
        InventoryService.AddProduction(505, 5050, day.AddHours(8), day, day.AddDays(1), 10, 5D)
        InventoryService.AddProduction(505, 5051, day.AddHours(9), day, day.AddDays(1), 4, 2D)
        InventoryService.DeductSale(505, 5050, day.AddHours(34), day, day.AddDays(1), 3, 9D, 1.5D)
        Dim processing = IoC.Resolve(Of IInventoryProcessService)()
        processing.ProcessInventoryDailyMessage(505, day, InventoryAdjustType.EndOfDay, False)
        processing.ProcessInventoryDailyMessage(505, day.AddDays(1), InventoryAdjustType.EndOfDay, False)
        InventoryService.DeductSale(505, 5050, day.AddHours(20), day, day.AddDays(1), 1, 3D, 0.5D)
        processing.ProcessInventoryMessage(505, 5050, day.AddHours(20), InventoryAdjustType.EndOfDay, True)
        Assert.Equal("5050 14 9,5050 15 6,5051 14 4,5051 15 4", Sql("SELECT GROUP_CONCAT(ItemID, ' ', DAY(BusinessDay), ' ', ClosingQty ORDER BY ItemID, BusinessDay) FROM DailyStockBalance WHERE EntityID = 505"))
    End Sub

    ''' <summary>
    ''' Class 56 at store 506 has costs 2 and 3, so its cost is (2 + 3) / 2 = 2.5. Item 5062 is in
    ''' class 57 and the cost of 8 is at store 507, so neither counts. The value is both returned
    ''' and stored.
    ''' </summary>
    <Fact>
    Public Sub ItemClassCostIsTheAverageOfItsItemsCostsAtTheStore()
        Sql("DELETE FROM EntityItem WHERE EntityID IN (506, 507); DELETE FROM Item WHERE ItemID BETWEEN 5060 AND 5062")
        Sql("INSERT INTO Item (ItemID, ItemClassID) VALUES (5060, 56), (5061, 56), (5062, 57); INSERT INTO EntityItem (EntityID, ItemID, InventoryUnitCost) VALUES (506, 5060, 2), (506, 5061, 3), (506, 5062, 10), (507, 5060, 8)")
        Assert.Equal(2.5D, IoC.Resolve(Of IEntityItemClassService)().UpdateEntityItemClassCost(506, 56, Nothing))
        Assert.Equal(2.5D, CDec(Sql("SELECT InventoryUnitCost FROM EntityItemClass WHERE EntityID = 506 AND ItemClassID = 56")))
    End Sub

    ''' <summary>
    ''' The range runs from 06:00 to 23:00 on the 14th. The group 1 sales in it are 1.5 and 2,
    ''' giving 3.5; the 30-hour sale is outside the range and the waste is not a sale. Of subgroups
    ''' 12 and 22, only 12 sold, giving 2.
    ''' </summary>
    <Fact>
    Public Sub TheoreticalCostIsTheSalesCostOfTheGroupsItemsInTheRange()
        Sql("DELETE FROM InventoryTransaction WHERE EntityID = 508; DELETE FROM Item WHERE ItemID BETWEEN 5080 AND 5082")
        Sql("INSERT INTO Item (ItemID, ItemGroupID, ItemSubGroupID) VALUES (5080, 1, 11), (5081, 1, 12), (5082, 2, 21)")
        Dim day = #12/14/2026#
        For Each sale In {Tuple.Create(5080L, 8, 1.5D), Tuple.Create(5081L, 9, 2D), Tuple.Create(5082L, 10, 4D), Tuple.Create(5080L, 30, 7D)}
            InventoryService.DeductSale(508, sale.Item1, day.AddHours(sale.Item2), day, day.AddDays(1), 1, 5D, sale.Item3)
        Next
        InventoryService.DeductWaste(508, 5080, day.AddHours(12), day, day.AddDays(1), 1, 9D)
        Dim usage = IoC.Resolve(Of IUsageCostService)()
        Dim range As New Utils.DateTimeRange(day.AddHours(6), day.AddHours(23))
        Assert.Equal({3.5D, 2D}, {usage.GetTotalTheoreticalCostByGroup(508, range, {"1"}), usage.GetTotalTheoreticalCostBySubGroup(508, range, {"12", "22"})})
    End Sub

End Class
