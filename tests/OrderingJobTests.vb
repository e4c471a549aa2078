Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Common.Utils
Imports Brinofen.Data
Imports Brinofen.Inventory.BusinessObjects

' Ordering and vendor jobs, each through the service its callers use, over db/ on the stand-in.
Public Class OrderingJobTests

    ''' <summary>
    ''' Clears supply orders and details in the 6000–6999 id range, plus any orders of stores
    ''' 600–699. It then makes sure vendor 6000 exists and inserts the caller's raw tuple list. Each
    ''' tuple gives, in order: order number, store, vendor code, entry date, apply date, status,
    ''' sales order id and invoice number.
    ''' </summary>
    Private Shared Sub SeedOrders(ByVal values As String)
        Sql("DELETE FROM TransactionSupplyOrderDetail WHERE iTransaction_num BETWEEN 6000 AND 6999; DELETE FROM TransactionSupplyOrder WHERE iTransaction_num BETWEEN 6000 AND 6999 OR EntityID BETWEEN 600 AND 699; " &
            "REPLACE INTO Vendor (VendorID, VendorName) VALUES (6000, 'Dairy Co'); INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt, iApply_dt, sStatus, TransactionSalesOrderID, InvoiceNumber) VALUES " & values)
    End Sub

    <Fact>
    Public Sub SupplyOrderCountsAsReceivedOnceReceivedOrInvoiced()
        ' Received and Invoiced orders count as received and Open does not. An unknown number
        ' (6999) returns False rather than throwing.
        SeedOrders("(6001, 600, '6000', '2026-12-01', NULL, 'Received', 0, NULL), (6002, 600, '6000', '2026-12-01', NULL, 'Invoiced', 0, 'A1'), (6003, 600, '6000', '2026-12-01', NULL, 'Open', 0, NULL)")
        ' The vendor name is looked up from the Vendor row whose id matches the stored vendor code
        ' '6000'.
        Assert.Equal("Dairy Co", TransactionSupplyOrderService.GetSupplyOrder(6003).sVendor_nm)
        Assert.Equal({True, True, False, False}, {6001L, 6002L, 6003L, 6999L}.Select(AddressOf TransactionSupplyOrderService.IsOrderReceived))
    End Sub

    <Fact>
    Public Sub InvoiceNumberOfAnOrderIsFoundByItsVendor()
        SeedOrders("(6011, 600, '6000', '2026-12-01', NULL, 'Received', 0, NULL)")
        ' Returns the count of rows updated. The invoice is then found only under the order's own
        ' vendor code, and vendor '6001' gets an empty result.
        Assert.Equal(1, IoC.Resolve(Of Interfaces.ITransactionSupplyOrderService)().UpdateInvoiceNumber(6011, "INV-6011"))
        Assert.Equal(6011, TransactionSupplyOrderService.GetByVendorIDAndInvoiceNo("6000", "INV-6011").Single().iTransaction_num)
        Assert.Empty(TransactionSupplyOrderService.GetByVendorIDAndInvoiceNo("6001", "INV-6011"))
    End Sub

    <Fact>
    Public Sub FulfillmentHoldOrderIsOpenedOnceAndLeavesHoldWhenApproved()
        SeedOrders("(6021, 600, '6000', '2026-12-01', NULL, 'Open', 0, NULL)")
        ' All hold calls share one transaction, so each call sees the previous one's uncommitted
        ' changes. The Open order 6021 seeded above is not counted as a hold.
        Dim transaction = DataUtility.BeginTransaction()
        Assert.Equal(0L, TransactionSupplyOrderService.ListHold(600, "6000", transaction))
        ' Returns the new hold order's number. ListHold then returns that number in place of 0.
        Dim held = TransactionSupplyOrderService.InsertHold(600, "6000", #12/20/2026#, "Ann", transaction)
        Assert.Equal(held, TransactionSupplyOrderService.ListHold(600, "6000", transaction))
        ' Approval takes the order out of hold, so ListHold goes back to 0. After commit, the
        ' order reads as Open and authorised by the approver.
        TransactionSupplyOrderService.FulfillmentApprove(held, "Bob", #12/19/2026#, transaction)
        Assert.Equal(0L, TransactionSupplyOrderService.ListHold(600, "6000", transaction))
        DataUtility.CommitTransaction(transaction)
        Assert.Equal("Open Bob", String.Join(" ", From o In {TransactionSupplyOrderService.GetSupplyOrder(held)} Select o.sStatus & " " & o.DistributionAuthorisedBy))
    End Sub

    <Fact>
    Public Sub DayCheckListsTheReceivedOrdersOfTheDayWithoutInvoice()
        ' Only 6031 qualifies. 6032 has an invoice, 6033 falls on the next day, and 6034 belongs
        ' to store 601 even though its invoice is empty.
        SeedOrders("(6031, 600, '6000', '2026-12-01', '2026-12-10 09:00', 'Received', 0, NULL), (6032, 600, '6000', '2026-12-01', '2026-12-10 10:00', 'Received', 0, 'A2'), " &
                   "(6033, 600, '6000', '2026-12-01', '2026-12-11 10:00', 'Received', 0, NULL), (6034, 601, '6000', '2026-12-01', '2026-12-10 10:00', 'Received', 0, '')")
        ' Written fully qualified to resolve the Ordering.Services interface rather than the
        ' Interfaces namespace the imports bring in.
        Dim orders = IoC.Resolve(Of Global.Brinofen.Ordering.Services.Interfaces.ITransactionSupplyOrderService)()
        ' The range runs from midnight to 23:59 of one day, and the result is the list of matching
        ' order numbers as text.
        Assert.Equal({"6031"}, orders.CheckNonInvoicedOrdersExists(600, New DateTimeRange(#12/10/2026#, #12/10/2026 11:59:00 PM#)))
    End Sub

    <Fact>
    Public Sub AutoReceiveReceivesInFullTheStoresOpenOrdersOfTheSalesOrder()
        ' All three orders share sales order 6040. Only 6041 is both Open and in store 600, so
        ' 6042 (store 601) stays Open and 6043 stays Cancelled.
        SeedOrders("(6041, 600, '6000', '2026-12-01', NULL, 'Open', 6040, NULL), (6042, 601, '6000', '2026-12-01', NULL, 'Open', 6040, NULL), (6043, 600, '6000', '2026-12-01', NULL, 'Cancelled', 6040, NULL)")
        Sql("INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, ItemID, fOrdered_qty) VALUES (6041, 6000, 4)")
        IoC.Resolve(Of Interfaces.ITransactionSupplyOrderService)().AutoReceive(6040, 600, New ApplyDateHolder(#12/14/2026#), "Auto", #12/14/2026 9:00:00 AM#, Global.Brinofen.Ordering.BusinessObjects.SupplyOrderAutoStatus.AUTOMATIC)
        Assert.Equal({"Received", "Open", "Cancelled"}, {6041L, 6042L, 6043L}.Select(Function(id) TransactionSupplyOrderService.GetSupplyOrder(id).sStatus))
        ' Receiving in full copies the ordered 4 into the shipped quantity of 6041's line.
        Assert.Equal(4D, CDec(Sql("SELECT fShipped_qty FROM TransactionSupplyOrderDetail WHERE iTransaction_num = 6041")))
    End Sub

    <Fact>
    Public Sub OrderLineOfTheItemIsFoundAndItsQuantityRaised()
        ' A Hold order with two lines. The first line has conversion rate 6 and sell price 3,
        ' which drive the derived values checked below.
        SeedOrders("(6051, 600, '6000', '2026-12-01', NULL, 'Hold', 0, NULL)")
        Sql("INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, ItemID, sItem_cd, fOrdered_qty, AuthorisedOrderQty, fConversionRate, mSellUnitPrice_amt) VALUES (6051, 6001, 'V-1', 2, 2, 6, 3), (6051, 6002, 'V-2', 1, 1, 1, 1)")
        ' Finds the line by order, item and vendor item code. An item the order lacks (6003) gives
        ' 0 rather than an error.
        Dim lineId = TransactionSupplyOrderDetailService.GetBySupplyOrderIDAndItem(6051, 6001, "V-1")
        Assert.Equal(0L, TransactionSupplyOrderDetailService.GetBySupplyOrderIDAndItem(6051, 6003, "V-1"))
        ' Adding 3 to a line of 2 gives 5 ordered and 5 authorised. Inventory units become 5 × 6 =
        ' 30 and the sell extended amount 5 × 3 = 15.
        Assert.Equal(1, TransactionSupplyOrderDetailService.AddToOrderQty(lineId, 3))
        Dim line = TransactionSupplyOrderDetailService.ListByID_Reader(lineId)
        Assert.Equal({5D, 5D, 30D, 15D}, {line.fOrdered_qty, line.AuthorisedOrderQty, line.fInIVUnit_qty, line.mSellUnitExtended_amt})
        Assert.Equal({6001L, 6002L}, TransactionSupplyOrderDetailService.ListByOrderID(6051).Select(Function(d) d.ItemID))
        ' Item 6009 is distributed to store 600 by vendor 6000 under vendor code 'V-9', and the
        ' Hold order already has a line of 2 for it.
        Sql("REPLACE INTO Item (ItemID, ItemCode, InventoryUnit) VALUES (6009, 'V-9', 'EA'); DELETE FROM EntityItem WHERE EntityID = 600 AND ItemID = 6009; INSERT INTO EntityItem (EntityID, ItemID, DistributorID) VALUES (600, 6009, 6000); " &
            "DELETE FROM VendorEntityItem WHERE EntityID = 600 AND ItemID = 6009; INSERT INTO VendorEntityItem (VendorID, EntityID, ItemID, VendorCode) VALUES (6000, 600, 6009, 'V-9'); " &
            "INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, ItemID, sItem_cd, sSellUnit_cd, fOrdered_qty, AuthorisedOrderQty, fConversionRate, mSellUnitPrice_amt) VALUES (6051, 6009, 'V-9', 'EA', 2, 2, 1, 1)")
        Dim transaction = DataUtility.BeginTransaction()
        ' With a hold order for the item already present, the 3 is added to that order and the
        ' call reports an amendment rather than a new order.
        Assert.Equal(ExecutionStatusCode.SupplyOrderAmmended, FulfillmentService.GeneratePurchaseOrder(New FulfillmentOrderDetail With {.ItemID = 6009, .OrderItemCode = "V-9", .OrderPurchaseUnitCode = "EA"}, 3, New FulfillmentCentre With {.EntityID = 600}, New BusinessUser(), transaction))
        ' The rollback undoes the amendment, and the next assert proves the quantity is back to
        ' the seeded 2.
        DataUtility.RollbackTransaction(transaction)
        Assert.Equal(2D, CDec(Sql("SELECT fOrdered_qty FROM TransactionSupplyOrderDetail WHERE iTransaction_num = 6051 AND ItemID = 6009")))
    End Sub

    <Fact>
    Public Sub OnceOffVendorIsCreatedOnlyOnce()
        ' Removing every once-off vendor forces the first call to create one.
        Sql("DELETE FROM Vendor WHERE OnceOff")
        Dim vendorId = VendorService.GetOnceOffVendor()
        Assert.True(vendorId > 0)
        ' The second call returns the same id, and the count check confirms no second vendor was
        ' added.
        Assert.Equal(vendorId, VendorService.GetOnceOffVendor())
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM Vendor WHERE OnceOff"))
    End Sub

    <Fact>
    Public Sub VendorLinkedToAStoreOnceCarriesItsReceiveSettings()
        ' Clears all links of stores 600–699 and adds vendor 6001 at store 601 with an
        ' auto-receive delay of 90 and auto-clear of backorders on.
        Sql("DELETE FROM VendorEntity WHERE EntityID BETWEEN 600 AND 699; INSERT INTO VendorEntity (VendorID, EntityID, AutoReceiveDelayMinutes, AutoClearBackorders) VALUES (6001, 601, 90, 1)")
        Assert.False(VendorEntityService.CheckExists(6000, 600))
        ' Inserting the same vendor and store twice leaves one row, as the count check below
        ' shows.
        VendorEntityService.Insert(6000, 600, 0)
        VendorEntityService.Insert(6000, 600, 0)
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM VendorEntity WHERE VendorID = 6000 AND EntityID = 600"))
        ' The link inserted here does not clear backorders, while the seeded 6001/601 link does.
        Assert.Equal({False, True}, {VendorEntityService.ShouldAutoClearBackorders(6000, 600), VendorEntityService.ShouldAutoClearBackorders(6001, 601)})
        Assert.Equal(90, VendorEntityService.GetVendorEntityByVendorIdEntityId(6001, 601).AutoReceiveDelayMinutes)
    End Sub

    <Fact>
    Public Sub StoresVendorItemIsFoundByTheVendorsCode()
        ' 'MILK-2L' is used by vendor 6000 at both stores 600 and 601, under different items and
        ' prices.
        Sql("DELETE FROM VendorEntityItem WHERE EntityID BETWEEN 600 AND 699; INSERT INTO VendorEntityItem (VendorID, EntityID, ItemID, VendorCode, PurchaseUnit, PurchasePrice) VALUES (6000, 600, 6001, 'MILK-2L', 'Crate', 12.5), (6000, 601, 6002, 'MILK-2L', 'Crate', 13), (6000, 600, 6003, 'CREAM', 'Tub', 4)")
        ' The store id narrows the match, so store 600's item 6001 at 12.5 is returned rather than
        ' store 601's row.
        Dim item = VendorEntityItemService.GetVendorEntityItemByVendorIDEntityIDVendorCode(6000, 600, "MILK-2L")
        ' ItemID goes through CDec so both values compare in one decimal array.
        Assert.Equal({6001D, 12.5D}, {CDec(item.ItemID), item.PurchasePrice})
        ' Vendor 6001 has no row with this code at store 600, so the lookup returns Nothing.
        Assert.Null(VendorEntityItemService.GetVendorEntityItemByVendorIDEntityIDVendorCode(6001, 600, "MILK-2L"))
    End Sub

    <Fact>
    Public Sub OrderConfirmationIsValidOnlyForAnExistingPurchaseOrder()
        SeedOrders("(6061, 600, '6000', '2026-12-01', NULL, 'Open', 0, NULL)")
        Assert.Equal("Dairy Co", PurchaseOrderService.SelectByOrderNumber(6061).VendorName)
        Dim unknown As New OrderConfirmationImport(New Hashtable From {{"PurchaseOrderNumber", 6999L}})
        ' An order number with no order fails validation with exactly one error.
        Assert.False(New OrderConfirmationImportValidator().Validate(unknown))
        Assert.Single(unknown.ValidationErrors)
        ' The Item row uses an explicit id, so LAST_INSERT_ID yields the id generated for the
        ' detail line.
        Dim lineId As Long = Sql("REPLACE INTO Item (ItemID, ItemCode) VALUES (6061, 'T6061'); INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, ItemID, sItem_cd, fOrdered_qty) VALUES (6061, 6061, 'DAIRY-6061', 4); SELECT LAST_INSERT_ID()")
        ' The line's own code is 'DAIRY-6061', but the record resolves through the Item table's
        ' code 'T6061', matched with the order number.
        Dim confirmed = DirectCast(New OrderConfirmationImportMapProvider().CreateRecord(New Hashtable From {{"PurchaseOrderNumber", 6061L}, {"ItemCode", "T6061"}, {"ConfirmedQuantity", 5.0}}), OrderConfirmationImport)
        Assert.Equal(lineId, confirmed.TransactionSupplyOrderDetailID)
        Assert.True(New OrderConfirmationImportValidator().Validate(confirmed))
    End Sub

    <Fact>
    Public Sub ShippingConfirmationSetsTheInvoiceAndMarksTheOrderSent()
        SeedOrders("(6071, 600, '6000', '2026-12-01', NULL, 'Open', 0, NULL)")
        Dim order = OrderService.GetSimpleOrder(6071)
        order.InvoiceNumber = "SHIP-6071"
        IoC.Resolve(Of Interfaces.ITransactionSupplyOrderService)().ProcessShippingConfirmation(order)
        Dim stored = TransactionSupplyOrderService.GetSupplyOrder(6071)
        ' The shipping confirmation stores the invoice number on the order and sets its status to
        ' Sent. Both values are compared as text in one array.
        Assert.Equal({"SHIP-6071", CStr(TransactionSupplyOrder.SupplyOrderStatus.Sent)}, {CStr(stored.Items("InvoiceNumber")), CStr(stored.iStatus_typ)})
    End Sub

    <Fact>
    Public Sub CreditNoteIsRaisedAgainstAReceivedOrder()
        SeedOrders("(6081, 600, '6000', '2026-12-01', NULL, 'Received', 0, NULL)")
        Sql("DELETE FROM TransactionSupplyOrderCreditNote WHERE iTransaction_num = 6081")
        ' Returns the new credit note id. The list then holds exactly one row carrying that id and
        ' the reason.
        Dim id = TransactionSupplyOrderCreditNoteService.Insert(6081, "Damaged crate")
        Dim rows = TransactionSupplyOrderCreditNoteService.ListByTransactionNum(6081).Tables(0).Rows
        Assert.Equal({CObj(id), "Damaged crate"}, {rows.Cast(Of DataRow).Single()("TransactionSupplyOrderCreditNoteID"), rows(0)("Reason")})
    End Sub

    <Fact>
    Public Sub VendorItemIsFoundByItsCodeAndByItsItem()
        Sql("REPLACE INTO Vendor (VendorID, VendorName) VALUES (6000, 'Dairy Co'); DELETE FROM VendorItem WHERE VendorID = 6000; INSERT INTO VendorItem (VendorID, ItemID, VendorCode, VendorPrice) VALUES (6000, 6001, 'MILK-2L', 2.4)")
        ' The vendor-code lookup brings back the vendor's name together with the item's price.
        Dim item = IoC.Resolve(Of Interfaces.IVendorItemService)().ListByVendorIDVendorCode(6000, "MILK-2L")
        Assert.Equal("Dairy Co", item.VendorName)
        Assert.Equal(2.4D, item.VendorPrice)
        Assert.NotNull(VendorItemService.GetVendorItemByVendorIDItemIDVendorCode(6000, 6001, "MILK-2L"))
        ' With the code correct but the item different (6002), no vendor item is found.
        Assert.Null(VendorItemService.GetVendorItemByVendorIDItemIDVendorCode(6000, 6002, "MILK-2L"))
    End Sub

    <Fact>
    Public Sub EnterpriseOrderImportCreatesAMasterOrderWithEachStoresQuantityUnderANewReference()
        ' Details go first, through the join, because they are found by their order's vendor.
        Sql("DELETE d FROM EnterpriseOrderDetail d JOIN EnterpriseOrder e ON e.EnterpriseOrderID = d.EnterpriseOrderID WHERE e.VendorID = 6000; DELETE FROM EnterpriseOrder WHERE VendorID = 6000")
        ' Builds the (store, item) pair that keys each quantity.
        Dim key = Function(entityId As Long, itemId As Long) New KeyValuePair(Of Long, Long)(entityId, itemId)
        Dim provider As New EnterpriseOrderImportProvider(ImportService.ImportLoggingLevel.Silent, Nothing) With {.MasterAudit = New AuditItem()}
        ' The same import is run twice to show that each run makes its own master order rather
        ' than merging into the first.
        For Each run In {1, 2}
            provider.Import(New EnterpriseOrderImport(New Hashtable From {{"OrderDate", #12/14/2026 10:00:00 AM#}, {"DeliveryDate", #12/16/2026#}, {"CutoffTime", #12/15/2026 2:00:00 PM#}}) With {
                .VendorID = 6000, .ItemID = New Dictionary(Of String, Long) From {{"MILK", 6001}, {"CREAM", 6002}}, .EntityID = New Dictionary(Of String, Long) From {{"S600", 600}, {"S601", 601}},
                .EntityItemQuantity = New Dictionary(Of KeyValuePair(Of Long, Long), String) From {{key(600, 6001), "4"}, {key(600, 6002), "1"}, {key(601, 6001), "2"}, {key(601, 6002), "0"}}})
        Next
        ' The reference is "EO_Imported_", then the order date and time as digits, then a running
        ' suffix (_0, _1). Each order holds all four store/item quantities, including the 0.
        Assert.Equal("EO_Imported_20261214100000_0: 600/6001=4 600/6002=1 601/6001=2 601/6002=0, EO_Imported_20261214100000_1: 600/6001=4 600/6002=1 601/6001=2 601/6002=0",
            Sql("SELECT GROUP_CONCAT(o ORDER BY o SEPARATOR ', ') FROM (SELECT CONCAT(e.OrderReference, ':', GROUP_CONCAT(CONCAT(' ', d.EntityID, '/', d.ItemID, '=', CAST(d.Quantity AS SIGNED)) ORDER BY d.EntityID, d.ItemID SEPARATOR '')) AS o " &
                "FROM EnterpriseOrder e JOIN EnterpriseOrderDetail d ON d.EnterpriseOrderID = e.EnterpriseOrderID WHERE e.VendorID = 6000 AND e.IsSubmitted AND e.DeliveryDate = '2026-12-16' GROUP BY e.EnterpriseOrderID) t"))
    End Sub

    <Fact>
    Public Sub PromotionIsSavedAndItsNameAndNumberAreTakenForOthersOnly()
        Sql("DELETE FROM Promotion WHERE PromotionNumber BETWEEN 6000 AND 6999")
        Dim promotion As New Global.Brinofen.BusinessObjects.PromotionsManager.SimplePromotion With {.PromotionGroup = "Summer", .PromotionTitle = "Two for one 6001", .PromotionNumber = 6001}
        ' PromotionID is 0 on the first call, so this inserts a promotion.
        Assert.Equal(1, PromotionsService.InsertPromotion(promotion))
        promotion.PromotionID = PromotionsService.GetAllPromotions().Single(Function(p) p.PromotionNumber = 6001).PromotionID
        promotion.PromotionTitle = "Three for two 6001"
        ' Now carrying the stored id, the same call updates that promotion. The Single below
        ' proves no second row was added.
        Assert.Equal(1, PromotionsService.InsertPromotion(promotion))
        Assert.Equal("Three for two 6001", PromotionsService.GetAllPromotions().Single(Function(p) p.PromotionNumber = 6001).PromotionTitle)
        ' The name and number count as taken when checked for a new promotion (id 0), but not when
        ' checked for the promotion that owns them.
        Assert.Equal({True, False, True, False}, {PromotionsService.CheckPromotionNameExists("Three for two 6001", 0), PromotionsService.CheckPromotionNameExists("Three for two 6001", promotion.PromotionID),
                                                 PromotionsService.CheckPromotionNumberExists(6001, 0), PromotionsService.CheckPromotionNumberExists(6001, promotion.PromotionID)})
    End Sub

    <Fact>
    Public Sub CreditReversalTakesTheLinesReturnsNewestFirst()
        Sql("DELETE FROM TransactionReceiveLog WHERE TransactionSupplyOrderDetailID = 6090; INSERT INTO TransactionReceiveLog (TransactionSupplyOrderDetailID, EntityID, PurchaseAmt, ApplyDate) VALUES " &
            "(6090, 600, 10, '2026-12-01'), (6090, 600, -6, '2026-12-02'), (6090, 600, -8, '2026-12-05'), (6091, 600, -1, '2026-12-06')")
        Dim logs = IoC.Resolve(Of Global.Brinofen.Ordering.Services.Interfaces.ITransactionReceiveLogService)().ListReturnForReverse(6090)
        Assert.Equal({-8D, -6D}, logs.Select(Function(l) l.PurchaseAmt))
    End Sub

    <Fact>
    Public Sub OrderReportForTheEmailListsEachLineOfTheOrder()
        SeedOrders("(6101, 600, '6000', '2026-12-01', NULL, 'Open', 0, NULL)")
        Sql("INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, ItemID, sItem_cd, sDescription, fOrdered_qty, sSellUnit_cd, mSellUnitPrice_amt) VALUES (6101, 6001, 'MILK-2L', 'Milk 2L', 3, 'Crate', 12.5)")
        ' Returns the path of a written file, which is read back to find the line as quoted code
        ' and description followed by the quantity.
        Dim report = IoC.Resolve(Of Global.Brinofen.Ordering.Services.Interfaces.IOrderHelperService)().CreateOnlingOrderReport("6101", "6000", "ann")
        Assert.Contains("""MILK-2L"",""Milk 2L"",3", IO.File.ReadAllText(report))
    End Sub

    <Fact>
    Public Sub FulfillmentCentreTakesTheSuppliersOnlyLineOrTheOneLinkedToItsOwnCode()
        ' Store 602 holds two vendor 6000 rows for item 6001 ('S-MILK' and 'C-MILK') and one for
        ' item 6003. Centre vendor 6002 has its own VendorItem coded 'C-MILK'.
        Sql("DELETE FROM VendorItem WHERE VendorID = 6002; INSERT INTO VendorItem (VendorID, ItemID, VendorCode) VALUES (6002, 6001, 'C-MILK'); DELETE FROM VendorEntityItem WHERE EntityID = 602; " &
            "INSERT INTO VendorEntityItem (VendorID, EntityID, ItemID, VendorCode) VALUES (6000, 602, 6001, 'S-MILK'), (6000, 602, 6001, 'C-MILK'), (6000, 602, 6003, 'CREAM')")
        ' The ?. operator yields Nothing when no row is found.
        Dim code = Function(centreVendorId As Long, orderCode As String, itemId As Long) FulfillmentService.GetVendorEntityItem(6000, New FulfillmentCentre With {.EntityID = 602, .VendorID = centreVendorId}, orderCode, itemId)?.VendorCode
        ' Centre vendor 6002 gets the row matching its own code 'C-MILK', even though 'S-MILK' was
        ' ordered. Centre vendor 6099 has no code, so it falls back to the ordered 'S-MILK'. Item
        ' 6003's only row wins whatever code is given, and item 6004 has none.
        Assert.Equal({"C-MILK", "S-MILK", "CREAM", Nothing}, {code(6002, "S-MILK", 6001), code(6099, "S-MILK", 6001), code(6002, "X", 6003), code(6002, "X", 6004)})
    End Sub

    <Fact>
    Public Sub VendorIsFoundByIdNumberNameAndTheirCustomerCode()
        Sql("REPLACE INTO Vendor (VendorID, VendorName, VendorNumber, TheirCustomerCode) VALUES (6003, 'Bakery 6003', 'B-6003', 'CUST-6003')")
        Dim vendors = IoC.Resolve(Of Interfaces.IVendorService)()
        Assert.Equal("Bakery 6003", vendors.GetVendorByVendorID(6003).VendorName)
        ' Lookup by number returns a collection, hence Single. Lookups by customer code and by
        ' name each return one vendor.
        Assert.Equal({6003L, 6003L, 6003L}, {vendors.GetByVendorNumber("B-6003").Single().VendorID, vendors.GetByTheirCustomerCode("CUST-6003").VendorID, VendorService.GetVendorByName("Bakery 6003").VendorID})
    End Sub

    <Fact>
    Public Sub MinAndMaxOrderQuantitiesComeFromTheStoresLastOrdersOfTheVendor()
        ' Store 603 has three received orders and the open order 6203. The oldest, 6200, carries a
        ' milk quantity of 100.
        SeedOrders("(6200, 603, '6000', '2026-11-01', NULL, 'Received', 0, NULL), (6201, 603, '6000', '2026-12-01', NULL, 'Received', 0, NULL), (6202, 603, '6000', '2026-12-02', NULL, 'Received', 0, NULL), (6203, 603, '6000', '2026-12-03', NULL, 'Open', 0, NULL)")
        Sql("INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, ItemID, fOrdered_qty) VALUES (6200, 6001, 100), (6201, 6001, 10), (6201, 6002, 4), (6202, 6001, 14), (6203, 6002, 6); " &
            "DELETE FROM VendorEntityItem WHERE EntityID = 603; INSERT INTO VendorEntityItem (VendorID, EntityID, ItemID, VendorCode) VALUES (6000, 603, 6001, 'MILK'), (6000, 603, 6002, 'CREAM')")
        VendorEntityItemService.UpdateVendorEntityItemMinMax(6203, 603, 6000, 3, 1, False)
        ' Milk 10 to 14 comes from orders 6201 and 6202, and cream 4 to 6 from 6201 and the open
        ' 6203. The 100 on 6200 has no part in either range.
        Assert.Equal("MILK 10-14, CREAM 4-6", Sql("SELECT GROUP_CONCAT(CONCAT(VendorCode, ' ', ROUND(MinOrderQty), '-', ROUND(MaxOrderQty)) ORDER BY ItemID SEPARATOR ', ') FROM VendorEntityItem WHERE EntityID = 603"))
    End Sub

    <Fact>
    Public Sub InvoiceMatchedToAReceivedOrderIsRecordedOnItAndAddsToItsComment()
        SeedOrders("(6111, 600, '6000', '2026-12-01', NULL, 'Received', 0, 'INV-1')")
        ' Sets a note for the matched text to be appended to.
        Sql("UPDATE TransactionSupplyOrder SET OrderNote = 'checked' WHERE iTransaction_num = 6111")
        ' Returns 1. The order becomes Invoiced with an invoice amount of 110, and ". matched" is
        ' appended to the existing note "checked".
        Assert.Equal(1, TransactionSupplyOrderCreditNoteService.UpdateInvoices(6111, "CONS-9", "INV-1", 110D, 10D, ". matched"))
        Dim order = TransactionSupplyOrderService.GetSupplyOrder(6111)
        Assert.Equal({"Invoiced", "110", "checked. matched"}, {order.sStatus, order.InvoiceAmount.ToString("0"), PurchaseOrderService.SelectByOrderNumber(6111).Comment})
    End Sub

    <Fact>
    Public Sub InvoiceEnteredForAnOrderWithoutReconciliationCreatesOneAndLinksTheOrderToIt()
        SeedOrders("(6131, 600, '6000', '2026-12-01', NULL, 'Received', 0, NULL)")
        ' Both tables are cleared so the call has to create the reconciliation rather than find
        ' one.
        Sql("DELETE FROM InvoiceReconciliationStatus WHERE iTransaction_num = 6131; DELETE FROM InvoiceReconciliation WHERE OrderNumber = '6131'")
        TransactionSupplyOrderCreditNoteService.UpdateInvoicesAndCredits(6131, "CONS-6131", "INV-6131", 120D, 20D, 0D, "ok", 0, #12/12/2026#, "Invoice", False, 120D, 20D, False, False)
        ' One reconciliation is created for the order with the invoice number. Its net is 100 (the
        ' 120 passed less the 20) and its gross is 120, with exactly one status row linking order
        ' 6131.
        Assert.Equal("INV-6131 100.00 120.00 1", Sql("SELECT CONCAT(r.InvoiceNumber, ' ', ROUND(r.TotalAmountNet, 2), ' ', ROUND(r.TotalAmountGross, 2), ' ', COUNT(s.InvoiceReconciliationStatusID)) FROM InvoiceReconciliation r JOIN InvoiceReconciliationStatus s ON s.InvoiceReconciliationID = r.InvoiceReconciliationID AND s.iTransaction_num = 6131 WHERE r.OrderNumber = '6131' GROUP BY r.InvoiceReconciliationID"))
        Assert.Equal("Invoiced", TransactionSupplyOrderService.GetSupplyOrder(6131).sStatus)
    End Sub

    <Fact>
    Public Sub NewRequiredDateOfAFulfilledOrderMovesItsPickPackDispatchAndProductionDates()
        SeedOrders("(6121, 604, '6000', '2026-12-01', NULL, 'Open', 0, NULL)")
        ' The centre's default lead times are 1800 for pick, 1800 for pack and 3600 for dispatch.
        ' Fulfillment order 6121 has two production orders with no required date; the third
        ' belongs to 6122.
        Sql("UPDATE TransactionSupplyOrder SET iRequired_dt = '2026-12-20 08:00' WHERE iTransaction_num = 6121; REPLACE INTO FulfillmentCentre (FulfillmentCentreID, EntityID, VendorID, DefaultPickLeadTime, DefaultPackLeadTime, DefaultDispatchLeadTime) VALUES (6000, 699, 6000, 1800, 1800, 3600); " &
            "DELETE FROM TransactionProductionOrder WHERE TransactionFulfillmentOrderID BETWEEN 6000 AND 6999; REPLACE INTO TransactionFulfillmentOrder (TransactionFulfillmentOrderID, FulfillmentCentreID, TransactionSupplyOrderID, EntityID) VALUES (6121, 6000, 6121, 604); " &
            "INSERT INTO TransactionProductionOrder (TransactionFulfillmentOrderID, EntityID, RequiredDate) VALUES (6121, 699, NULL), (6121, 699, NULL), (6122, 699, NULL)")
        FulfillmentService.UpdateFulfillmentOrderRequiredDates(6121)
        ' The expected pick, pack and dispatch times fall 30 minutes apart, on the same day as the
        ' order's new required date.
        Assert.Equal("2026-12-20 22:00 22:30 23:00", Sql("SELECT CONCAT(DATE_FORMAT(RequiredPickDate, '%Y-%m-%d %H:%i '), DATE_FORMAT(RequiredPackDate, '%H:%i '), DATE_FORMAT(RequiredDispatchDate, '%H:%i')) FROM TransactionFulfillmentOrder WHERE TransactionFulfillmentOrderID = 6121"))
        ' Both production orders of 6121 take midnight of the required day, and 6122's stays NULL
        ' (shown as '-').
        Assert.Equal("2026-12-20 00:00,2026-12-20 00:00,-", Sql("SELECT GROUP_CONCAT(COALESCE(DATE_FORMAT(RequiredDate, '%Y-%m-%d %H:%i'), '-') ORDER BY TransactionProductionOrderID) FROM TransactionProductionOrder WHERE TransactionFulfillmentOrderID BETWEEN 6121 AND 6122"))
    End Sub

    <Fact>
    Public Sub DayCheckListsTheOrdersOfTheDayReceivedShortOnALine()
        SeedOrders("(6141, 600, '6000', '2026-12-01', '2026-12-10 09:00', 'Received', 0, NULL), (6142, 600, '6000', '2026-12-01', '2026-12-10 10:00', 'Received', 0, NULL), (6143, 600, '6000', '2026-12-01', '2026-12-11 10:00', 'Received', 0, NULL)")
        ' Order 6141 has two short lines (3 ordered/1 shipped, 2/0). Order 6142 is received in
        ' full, and 6143 is short but falls on the next day.
        Sql("INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, ItemID, fOrdered_qty, fShipped_qty) VALUES (6141, 6001, 4, 4), (6141, 6002, 3, 1), (6141, 6003, 2, 0), (6142, 6001, 4, 4), (6143, 6001, 4, 0)")
        Dim orders = IoC.Resolve(Of Global.Brinofen.Ordering.Services.Interfaces.ITransactionSupplyOrderService)()
        ' Distinct collapses the result to one entry per order number before comparing.
        Assert.Equal({"6141"}, orders.CheckNonReceivedItemsExists(600, New DateTimeRange(#12/10/2026#, #12/10/2026 11:59:00 PM#)).Distinct())
    End Sub

    <Fact>
    Public Sub ShippingConfirmationOfAnInvoicedOrderFromAStoreOrderingByItemCodeIsRejected()
        SeedOrders("(6151, 600, '6000', '2026-12-01', NULL, 'Invoiced', 0, 'A1'), (6152, 600, '6000', '2026-12-01', NULL, 'Open', 0, NULL)")
        ' At store 600, vendor 6000 orders by ItemCode and vendor 6001 by VendorCode. Vendor 6002
        ' has no link.
        Sql("DELETE FROM VendorEntity WHERE EntityID BETWEEN 600 AND 699; INSERT INTO VendorEntity (VendorID, EntityID, OrderItemCode) VALUES (6000, 600, 'ItemCode'), (6001, 600, 'VendorCode')")
        Dim errors = Function(orderNumber As Long, vendorId As Long)
                         Dim import As New ShippingConfirmationImport(New Hashtable From {{"PurchaseOrderNumber", orderNumber}, {"VendorID", vendorId}, {"EntityID", 600L}})
                         ' Validate's result is discarded with Call; only the count of errors it
                         ' records is compared.
                         Call New ShippingConfirmationImportValidator().Validate(import)
                         Return import.ValidationErrors.Count
                     End Function
        ' An invoiced order from the ItemCode vendor gives 2 errors. The open order gives none
        ' with vendor 6001 and one with the unlinked vendor 6002. An unknown order gives one.
        Assert.Equal({2, 0, 1, 1}, {errors(6151, 6000), errors(6152, 6001), errors(6152, 6002), errors(6999, 6001)})
    End Sub

    <Fact>
    Public Sub PurchaseReturnAddsToTheLinesReturnsAndLogsItForReversal()
        SeedOrders("(6161, 600, '6000', '2026-12-01', '2026-12-02', 'Received', 0, NULL)")
        Sql("INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, ItemID, fOrdered_qty, fShipped_qty, fReturned_qty) VALUES (6161, 6001, 10, 10, 1)")
        Dim lineId As Long = Sql("SELECT TransactionSupplyOrderDetailID FROM TransactionSupplyOrderDetail WHERE iTransaction_num = 6161")
        ' The line had 1 returned. This return adds 3, for a returned total of 4, and logs a
        ' purchase amount of −3.
        TransactionSupplyOrderDetailService.UpdatePurchaseReturn(lineId, 2.5D, 3)
        Assert.Equal(4D, TransactionSupplyOrderDetailService.ListByID_Reader(lineId).fReturned_qty)
        ' The new log entry is the only negative amount for the line, so it alone is listed for
        ' reversal.
        Assert.Equal({-3D}, IoC.Resolve(Of Global.Brinofen.Ordering.Services.Interfaces.ITransactionReceiveLogService)().ListReturnForReverse(lineId).Select(Function(l) l.PurchaseAmt))
    End Sub

    <Fact>
    Public Sub SuggestedOrderOrdersUpToTheMaximumTheItemsAtOrBelowTheirReorderLevel()
        ' Store 32020 keeps both items between reorder level 5 and maximum 20. Milk has 4 on hand
        ' from its purchase and 1 on order; cream has 15 on hand.
        Sql("DELETE FROM TransactionSalesOrderDetail WHERE EntityID = 32020; DELETE FROM TransactionSalesOrder WHERE EntityID = 32020; DELETE FROM EntityItem WHERE EntityID = 32020; DELETE FROM VendorEntityItem WHERE EntityID = 32020; " &
            "DELETE FROM InventoryTransaction WHERE EntityID = 32020; DELETE FROM ItemQty WHERE EntityID = 32020; REPLACE INTO Item (ItemID, ItemCode, Description, InventoryUnit) VALUES (320201, 'T320201', 'Milk', 'EA'), (320202, 'T320202', 'Cream', 'EA'); " &
            "INSERT INTO EntityItem (EntityID, ItemID, InUse, ReorderLevel_qty, MaxLevel_qty) VALUES (32020, 320201, 1, 5, 20), (32020, 320202, 1, 5, 20); INSERT INTO ItemQty (EntityID, ItemID, fOnOrder_qty) VALUES (32020, 320201, 1); " &
            "INSERT INTO VendorEntityItem (VendorID, EntityID, ItemID, VendorCode, PurchaseUnit, PurchasePrice) VALUES (32020, 32020, 320201, 'M1', 'EA', 2), (32020, 32020, 320202, 'C1', 'EA', 3); " &
            "INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, TransactionType, Quantity) VALUES (32020, 320201, '2026-12-01', 'Purchase', 4), (32020, 320202, '2026-12-01', 'Purchase', 15)")
        Dim orderId = TransactionSalesOrderService.CreateSuggestedOrderTemplate(32020, "Dairy", "", 32020, 0, True, "Ann")
        ' Milk is at or below its reorder level, so it is ordered up to the maximum: 20 − 4 on
        ' hand − 1 on order = 15. Cream, above its reorder level at 15, gets no line.
        Assert.Equal("320201 4 1 15 15.0000", Sql($"SELECT GROUP_CONCAT(CONCAT_WS(' ', ItemID, OnHandQty, OnOrderQty, SuggestedQty, fOrdered_qty)) FROM TransactionSalesOrderDetail WHERE TransactionSalesOrderID = {orderId}"))
        Sql("UPDATE ItemQty SET BuildToLevel_qty = 30 WHERE EntityID = 32020 AND ItemID = 320201")
        Dim buildToId = TransactionSalesOrderService.CreateBuildToLevelTemplate(32020, "Dairy", "", 32020, 0, #12/20/2026#, #12/20/2026#, "Ann")
        ' The 1 on order, taken off in the suggested template above, is not taken off here.
        Assert.Equal("26.0000", CStr(Sql($"SELECT fOrdered_qty FROM TransactionSalesOrderDetail WHERE TransactionSalesOrderID = {buildToId} AND ItemID = 320201"))) ' not multi-order: the whole need, 30 less 4 on hand
    End Sub

    <Fact>
    Public Sub ScheduledDeliveriesOfADayAreTheOrdersDeliveredThatDayAfterTheirOffset()
        ' The first instance sits at 22:00 with an offset of 240 and the second at 23:00 on the
        ' next day with an offset of 120.
        Sql("DELETE FROM ActionItemInstance WHERE ActionItemID = 32021; REPLACE INTO ActionItem (ActionItemID, ActionTypeID, EntityID, VendorID) VALUES (32021, 2, 32021, 32021); " &
            "INSERT INTO ActionItemInstance (ActionItemID, EntityID, ActionItemDate, DerivedItemOffset, Title) VALUES (32021, 32021, '2026-12-01 22:00', 240, 'late order'), (32021, 32021, '2026-12-02 23:00', 120, 'next day')")
        Dim deliveries = IoC.Resolve(Of Interfaces.IOrderService)().GetScheduledDeliveriesForDay(#12/2/2026#)
        ' Reading the offsets as minutes matches the result. 22:00 plus 240 is 02:00 on the day
        ' asked for; the later instance plus 120 lands on the following day.
        Assert.Equal({"late order"}, deliveries.Where(Function(i) i.ActionItemID = 32021).Select(Function(i) i.Title))
    End Sub

    <Fact>
    Public Sub GenericOrderLineKeepsItsOwnFieldsAndDates()
        Sql("DELETE FROM TransactionSupplyOrderDetail WHERE iTransaction_num = 320230; DELETE FROM TransactionSupplyOrder WHERE iTransaction_num = 320230; " &
            "INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt, iRequired_dt) VALUES (320230, 32022, '32022', '2026-12-01', '2026-12-03')")
        ' The line has no TransactionSupplyOrderDetailID of its own; it names the order it joins
        ' through iTransaction_num.
        Dim line As New TransactionSupplyOrderDetail With {.iTransaction_num = 320230, .EntityID = 32022, .ItemID = 320231, .sItem_cd = "R1", .sDescription = "Rye", .fOrdered_qty = 3, .fConversionRate = 1, .SortOrder = 7, .iEntry_dt = #12/2/2026#}
        ' Returns 1 for the inserted line. The date argument becomes the stored line's
        ' SupplyOrderDate.
        Assert.Equal(1, IoC.Resolve(Of Interfaces.ITransactionSupplyOrderDetailService)().InsertGeneric(line, #12/3/2026#))
        Dim stored = TransactionSupplyOrderDetailService.ListByOrderID(320230).Single()
        ' The code, quantity, sort order and the line's own entry date come back unchanged.
        ' SupplyOrderDate equals the date passed to InsertGeneric.
        Assert.Equal({"R1", "3", "7", "2026-12-02", "2026-12-03"}, {stored.sItem_cd, CStr(CInt(stored.fOrdered_qty)), CStr(stored.SortOrder), stored.iEntry_dt.ToString("yyyy-MM-dd"), stored.SupplyOrderDate.ToString("yyyy-MM-dd")})
    End Sub

End Class
