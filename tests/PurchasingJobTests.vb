Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data

' Ordering and vendor jobs not yet covered by OrderingJobTests, each through the entry its callers use.
' Seeded rows use entity ids 15000-15999, other ids 150000-159999.
Public Class PurchasingJobTests

    <Fact>
    Public Sub AllocationIsStoredAndAnOverlappingOneIsReported()
        Sql("DELETE FROM Allocation WHERE EntityID = 15000")
        ' Inserts an allocation of MILK-15 for store 15000 from 1 to 31 December 2026. The call
        ' reports one row written.
        Assert.Equal(1, AllocationService.InsertAllocation("S15000", 15000, "MILK-15", 12, 7, #12/1/2026#, #12/31/2026#))
        ' The range 20 December to 10 January overlaps the stored December period, so the message
        ' names that period in yyyy-MM-dd form.
        Assert.Contains("2026-12-01 to 2026-12-31", AllocationService.CheckAllocationExists(15000, "MILK-15", #12/20/2026#, #1/10/2027#))
        ' The range 1–10 January starts after 31 December, so nothing overlaps and the result is
        ' null or empty.
        Assert.True(String.IsNullOrEmpty(AllocationService.CheckAllocationExists(15000, "MILK-15", #1/1/2027#, #1/10/2027#)))
    End Sub

    <Fact>
    Public Sub BlanketOrderIsStoredUpdatedAndListedForItsStoreAndVendor()
        Sql("DELETE FROM BlanketOrder WHERE EntityID = 15000")
        ' ExternalNo is the key that the lookup on the next step uses to find the stored order's
        ' id.
        Dim order As New BlanketOrder With {.EntityID = 15000, .VendorID = 150000, .StartDate = #12/1/2026#, .EndDate = #12/31/2026#, .Amount = 5000D, .ExternalNo = "BO-150001"}
        Assert.Equal(1, BlanketOrderService.Insert(order))
        ' Insert sets no id on the object, so the id is fetched by store, vendor and external
        ' number.
        order.BlanketOrderID = BlanketOrderService.GetByEntityIDVendorIDExternalNo(15000, 150000, "BO-150001").BlanketOrderID
        order.Amount = 6000D
        ' The same object is passed to Insert again, now carrying its BlanketOrderID and a new
        ' Amount. The assertions below show this updates the stored row instead of adding one.
        Assert.Equal(1, BlanketOrderService.Insert(order))
        Dim rows = BlanketOrderService.ListByEntityIDVendorID(15000, 150000).Tables(0).Rows
        ' Single() fails if the second Insert added a row. Formatting Amount as "0" compares 6000
        ' whatever scale the column returns.
        Assert.Equal({"BO-150001", "6000"}, {CStr(rows.Cast(Of DataRow).Single()("ExternalNo")), CDec(rows(0)("Amount")).ToString("0")})
        Assert.True(BlanketOrderService.IsValidBlanketOrderNo(15000, 150000, "BO-150001"))
    End Sub

    <Fact>
    Public Sub BlanketOrderNumberOfAnotherVendorIsNotValid()
        Sql("DELETE FROM BlanketOrder WHERE EntityID = 15000; INSERT INTO BlanketOrder (EntityID, VendorID, ExternalNo) VALUES (15000, 150000, 'BO-150002')")
        ' BO-150002 exists only for vendor 150000. Validity is checked per vendor, so vendor
        ' 150001 gets False.
        Assert.False(BlanketOrderService.IsValidBlanketOrderNo(15000, 150001, "BO-150002"))
    End Sub

    <Fact>
    Public Sub OrderCategoryIsPlacedAfterAnotherAndListedAsATabOfTheOrdersItems()
        ' Categories named 'Cat 15…', order 150000 and store 15000's items are cleared. An APTerms
        ' row is seeded for the final ListAll check.
        Sql("DELETE FROM OrderCategory WHERE OrderCategory LIKE 'Cat 15%'; DELETE FROM TransactionSupplyOrderDetail WHERE iTransaction_num = 150000; DELETE FROM TransactionSupplyOrder WHERE iTransaction_num = 150000; " &
            "DELETE FROM EntityItem WHERE EntityID = 15000; DELETE FROM APTerms WHERE APTerms = '30 days 15'; INSERT INTO APTerms (APTerms, Days) VALUES ('30 days 15', 30)")
        ' The test uses dairy and frozen afterwards as the ids of the new categories, so
        ' InsertUpdate must set them through its last argument.
        Dim dairy, frozen As Integer
        OrderCategoryService.InsertUpdate("Cat 15 Dairy", 0, dairy)
        ' Passing dairy's id as the second argument places Frozen after Dairy.
        OrderCategoryService.InsertUpdate("Cat 15 Frozen", dairy, frozen)
        ' GetOrderCategoryBefore on Frozen returns Dairy, which shows the placement from the
        ' previous call.
        Assert.Equal("Cat 15 Dairy", Sql("SELECT OrderCategory FROM OrderCategory WHERE OrderCategoryID = " & OrderCategoryService.GetOrderCategoryBefore("Cat 15 Frozen").OrderCategoryID))
        ' Order 150000 holds items 150001 and 150002, both Frozen for store 15000. Item 150003 is
        ' in Dairy but is not on the order.
        Sql("INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt) VALUES (150000, 15000, '150000', '2026-12-14'); " &
            "INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, ItemID, fOrdered_qty) VALUES (150000, 150001, 1), (150000, 150002, 2); " &
            "INSERT INTO EntityItem (EntityID, ItemID, OrderCategoryID) VALUES (15000, 150001, " & frozen & "), (15000, 150002, " & frozen & "), (15000, 150003, " & dairy & ")")
        Dim tabs = OrderCategoryService.ListOrderTab(150000).Tables(0).Rows.Cast(Of DataRow)
        ' Frozen appears once even though two order lines belong to it. Dairy is absent because no
        ' Dairy item is on order 150000.
        Assert.Equal({"Cat 15 Frozen"}, tabs.Select(Function(r) CStr(r("OrderCategory"))))
        Assert.Contains("30 days 15", APTermsService.ListAll().Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("APTerms"))))
    End Sub

    <Fact>
    Public Sub VendorDistributionMethodIsStoredAndHandsOutEachEdiMessageItsNextReference()
        Sql("DELETE FROM VendorDistributionMethod WHERE VendorID = 150000; DELETE FROM VendorDistributionFormat WHERE VendorDistributionFormatID = 150000")
        ' Stores a distribution method for vendor 150000 under the second argument 2. The lookup
        ' on the next step uses the same vendor and value.
        Assert.Equal(1, VendorDistributionService.InsertVendorDistributionMethod(150000, 2, "127.0.0.1", "po", "secret", "po.xml", 21, True))
        Assert.NotNull(VendorDistributionService.GetVendorDistributionMethod(150000, 2))
        ' The insert returns a count, so the method's id is read straight from the table.
        Dim methodId As Long = Sql("SELECT VendorDistributionMethodID FROM VendorDistributionMethod WHERE VendorID = 150000")
        ' Each call increments the stored reference and returns it. For a newly inserted method,
        ' two calls in a row give 1 and then 2, evaluated left to right.
        Assert.Equal({1L, 2L}, {VendorDistributionService.UpdateAndGetNextEdiMessageReferenceNo(methodId), VendorDistributionService.UpdateAndGetNextEdiMessageReferenceNo(methodId)})
        ' Stores a format with id 150000. Its result is not checked; only the lookup below is.
        VendorDistributionService.Insert(150000, 1, "Order XML", "<xsl:stylesheet/>", True)
        Assert.NotNull(VendorDistributionService.GetVendorDistributionFormat(150000))
    End Sub

    <Fact>
    Public Sub UnknownVendorDistributionFormatIsNothing()
        Sql("DELETE FROM VendorDistributionFormat WHERE VendorDistributionFormatID = 150001")
        ' An id with no row gives Nothing rather than an exception.
        Assert.Null(VendorDistributionService.GetVendorDistributionFormat(150001))
    End Sub

    <Fact>
    Public Sub StandardOrderIsClonedToAnotherStoreWithTheLinesOfItemsThatStoreBuys()
        ' Standard order 150000 is seeded for store 15002. For vendor 150000, store 15000 buys
        ' MILK and CREAM, while store 15001 buys only MILK.
        Sql("DELETE d FROM VendorEntityStandardOrderDetail d JOIN VendorEntityStandardOrder s ON s.VendorEntityStandardOrderID = d.VendorEntityStandardOrderID WHERE s.VendorID = 150000; DELETE FROM VendorEntityStandardOrder WHERE VendorID = 150000; " &
            "INSERT INTO VendorEntityStandardOrder (VendorEntityStandardOrderID, EntityID, VendorID, StandardOrder) VALUES (150000, 15002, 150000, 2); " &
            "DELETE FROM VendorEntityItem WHERE VendorID = 150000; INSERT INTO VendorEntityItem (VendorID, EntityID, ItemID, VendorCode) VALUES (150000, 15000, 150001, 'MILK'), (150000, 15000, 150002, 'CREAM'), (150000, 15001, 150001, 'MILK')")
        ' Insert returns the new standard order's id, converted here to Long.
        Dim id = CLng(VendorEntityStandardOrderService.Insert(New StandardOrder With {.EntityID = 15000, .VendorID = 150000, .StandardOrder = 1, .OrderClassID = 150000}))
        ' Adds item 150001 with quantity 6. This is accepted because store 15000 buys the item
        ' from vendor 150000.
        Assert.True(VendorEntityStandardOrderDetailService.InsertStandardVendorEntityItem(id, 150000, 15000, 150001, 6, 1))
        ' CREAM is also one of store 15000's vendor items, so its line is accepted too.
        Assert.True(VendorEntityStandardOrderDetailService.InsertStandardVendorEntityItem(id, 150000, 15000, 150002, 2, 2))
        ' CloneStandardOrder copies the order to store 15001 and returns the copy's id.
        Dim cloneId = VendorEntityStandardOrderService.CloneStandardOrder(id, 15001)
        ' The copy belongs to store 15001 and keeps StandardOrder 1 from the source.
        Assert.Equal({15001L, 1L}, {VendorEntityStandardOrderService.ListByID(cloneId).EntityID, CLng(VendorEntityStandardOrderService.ListByID(cloneId).StandardOrder)})
        ' Only 150001x6 is copied, because store 15001 has no vendor item for 150002. GROUP_CONCAT
        ' would list any extra line.
        Assert.Equal("150001x6", Sql("SELECT GROUP_CONCAT(CONCAT(ItemID, 'x', StandardOrderQty)) FROM VendorEntityStandardOrderDetail WHERE VendorEntityStandardOrderID = " & cloneId))
    End Sub

    <Fact>
    Public Sub StandardOrderLineOfAnItemTheStoreDoesNotBuyFromTheVendorIsRefused()
        Sql("DELETE FROM VendorEntityItem WHERE VendorID = 150000 AND EntityID = 15002")
        ' After the delete, store 15002 buys nothing from vendor 150000, so a line for item 150001
        ' is refused with False.
        Assert.False(VendorEntityStandardOrderDetailService.InsertStandardVendorEntityItem(150000, 150000, 15002, 150001, 6, 1))
    End Sub

    Private Shared Sub SeedReceivedOrder(ByVal orderNumber As Long)
        ' Reconciliation status rows, details and headers for the order are removed before the
        ' order itself is replaced. The order is left Received with invoice INV-<n>. OrderNumber
        ' is compared as quoted text, while iTransaction_num is numeric.
        Sql("REPLACE INTO Vendor (VendorID, VendorName) VALUES (150000, 'Dairy 150000'); DELETE FROM InvoiceReconciliationStatus WHERE iTransaction_num = " & orderNumber & "; " &
            "DELETE d FROM InvoiceReconciliationDetail d JOIN InvoiceReconciliation r ON r.InvoiceReconciliationID = d.InvoiceReconciliationID WHERE r.OrderNumber = '" & orderNumber & "'; DELETE FROM InvoiceReconciliation WHERE OrderNumber = '" & orderNumber & "'; " &
            "DELETE FROM TransactionSupplyOrder WHERE iTransaction_num = " & orderNumber & "; INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt, sStatus, InvoiceNumber) VALUES (" & orderNumber & ", 15000, '150000', '2026-12-01', 'Received', 'INV-" & orderNumber & "')")
    End Sub

    Private Shared Function NewInvoice(ByVal orderNumber As Long) As Invoice
        ' The single line is 4 × 27.50 = 110, equal to the first amount passed to the Invoice
        ' constructor. The invoice and consolidated numbers embed the order number.
        Return New Invoice(110D, 10D, 120D) With {.OrderNumber = CStr(orderNumber), .InvoiceNumber = "INV-" & orderNumber, .ConsolidatedInvoiceNumber = "CONS-" & orderNumber, .VendorID = 150000, .EntityID = 15000, .InvoiceDate = #12/2/2026#,
            .LineItems = New InvoiceReconciliationDetailList From {New InvoiceReconciliationDetail With {.Quantity = 4, .UnitPrice = 27.5D, .ItemID = 150001, .VendorItemCode = "MILK"}}}
    End Function

    <Fact>
    Public Sub InvoiceIsStoredWithItsLinesMatchedToItsOrderAndUnmatchedAgain()
        SeedReceivedOrder(150010)
        Dim invoice = NewInvoice(150010)
        ' Insert reports 2 for this one-line invoice and sets invoice.InvoiceReconciliationID,
        ' which the next steps use.
        Assert.Equal(2, InvoiceReconciliationService.Insert(invoice))
        Assert.Equal("MILK", InvoiceReconciliationDetailService.SelectByInvoiceReconciliationID(invoice.InvoiceReconciliationID).Single().VendorItemCode)
        ' Matching reports 3. Afterwards the order is Invoiced, carries CONS-150010, the
        ' reconciliation is matched, and one status row links the order to the invoice.
        Assert.Equal(3, InvoiceReconciliationService.MatchPurchaseOrder(PurchaseOrderService.SelectByOrderNumber(150010), invoice, #12/3/2026#, "matched"))
        Assert.Equal("Invoiced CONS-150010 1 1", Sql("SELECT CONCAT(o.sStatus, ' ', o.ConsolidatedInvoiceNumber, ' ', r.IsMatched, ' ', (SELECT COUNT(*) FROM InvoiceReconciliationStatus s WHERE s.iTransaction_num = 150010)) " &
            "FROM TransactionSupplyOrder o JOIN InvoiceReconciliation r ON r.OrderNumber = '150010' WHERE o.iTransaction_num = 150010"))
        ' RemoveMapping reports 2. The reconciliation goes back to unmatched and the order's
        ' status rows are gone.
        Assert.Equal(2, InvoiceReconciliationStatusService.RemoveMapping(150010, False))
        Assert.Equal(0, InvoiceReconciliationService.SelectByOrderNumber(150010).IsMatched)
        Assert.Empty(InvoiceReconciliationStatusService.SelectByTransactionNo(150010))
    End Sub

    <Fact>
    Public Sub OrderAlreadyMatchedToAnInvoiceIsNotMatchedAgain()
        SeedReceivedOrder(150011)
        Dim invoice = NewInvoice(150011)
        InvoiceReconciliationService.Insert(invoice)
        ' A status row linking this order and invoice is inserted by hand, so the order already
        ' counts as matched.
        Sql("INSERT INTO InvoiceReconciliationStatus (iTransaction_num, InvoiceReconciliationID, Status) VALUES (150011, " & invoice.InvoiceReconciliationID & ", 1)")
        ' The second match is refused with -1, and the order status stays Received.
        Assert.Equal(-1, InvoiceReconciliationService.MatchPurchaseOrder(PurchaseOrderService.SelectByOrderNumber(150011), invoice, #12/3/2026#, "matched"))
        Assert.Equal("Received", Sql("SELECT sStatus FROM TransactionSupplyOrder WHERE iTransaction_num = 150011"))
    End Sub

    <Fact>
    Public Sub OrdersWaitingForAnItemAreListedForAllocationApprovedOnesOnlyWhenAsked()
        ' Centre 150000 has three orders for item 150001. Order 150000 (store 15000) has status 1,
        ' a line at status 5 and 4 backordered. Order 150001 (store 15001) has status 0, a line at
        ' status 5 and 2 backordered. Order 150002 (store 15000) has status 1, but its line is at
        ' status 4 with nothing backordered.
        Sql("REPLACE INTO Entity (EntityID, Entity) VALUES (15000, 'Store 15000'), (15001, 'Store 15001'); REPLACE INTO Item (ItemID, ItemCode, ItemGroupID) VALUES (150001, 'MILK', 150000); " &
            "DELETE FROM TransactionFulfillmentOrderDetail WHERE TransactionFulfillmentOrderID BETWEEN 150000 AND 150009; DELETE FROM TransactionFulfillmentOrder WHERE TransactionFulfillmentOrderID BETWEEN 150000 AND 150009; " &
            "INSERT INTO TransactionFulfillmentOrder (TransactionFulfillmentOrderID, FulfillmentCentreID, TransactionSupplyOrderID, EntityID, FulfillmentStatus) VALUES (150000, 150000, 150020, 15000, 1), (150001, 150000, 150021, 15001, 0), (150002, 150000, 150022, 15000, 1); " &
            "INSERT INTO TransactionFulfillmentOrderDetail (TransactionFulfillmentOrderID, ItemID, FulfillmentDetailStatus, OrderQty, BackorderQty) VALUES (150000, 150001, 5, 6, 4), (150001, 150001, 5, 2, 2), (150002, 150001, 4, 3, 0)")
        ' Each result's Text is the supply order number and the store name, joined by " | ".
        Dim labels = Function(approvedOnly As Boolean) FulfillmentService.ListOrdersForAllocation(150000, 150000, 150001, approvedOnly).Select(Function(r) r.Text)
        ' With approvedOnly, only 150020 is listed. Order 150022 has status 1 as well but is left
        ' out; its line is at status 4 with no backorder.
        Assert.Equal({"150020 | Store 15000"}, labels(True))
        ' Without the filter, 150021 from the status-0 order is added. The labels are sorted
        ' because the test does not rely on the result's order.
        Assert.Equal({"150020 | Store 15000", "150021 | Store 15001"}, labels(False).OrderBy(Function(t) t))
    End Sub

    <Fact>
    Public Sub AllocationCommitsStockToTheLineItNamesAndTakesItOffTheCentresAvailableStock()
        ' Centre 150002 keeps stock at entity 15998, where BUNS has one production transaction of
        ' 4. Order 150012 has two lines at status 5: BREAD 2 of 2 backordered and BUNS 3 of 3
        ' backordered.
        Sql("REPLACE INTO Entity (EntityID, Entity) VALUES (15000, 'Store 15000'); REPLACE INTO FulfillmentCentre (FulfillmentCentreID, EntityID, VendorID) VALUES (150002, 15998, 150000); REPLACE INTO Item (ItemID, ItemCode, InventoryUnit) VALUES (150051, 'BREAD', 'EA'), (150052, 'BUNS', 'EA'); " &
            "DELETE FROM InventoryTransaction WHERE EntityID = 15998; DELETE FROM ItemQty WHERE EntityID = 15998; INSERT INTO ItemQty (EntityID, ItemID) VALUES (15998, 150052); " &
            "INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, TransactionType, Quantity) VALUES (15998, 150052, '2026-12-14 08:00', 'Production', 4); " &
            "DELETE FROM TransactionFulfillmentOrderDetail WHERE TransactionFulfillmentOrderID = 150012; DELETE FROM TransactionFulfillmentOrder WHERE TransactionFulfillmentOrderID = 150012; " &
            "INSERT INTO TransactionFulfillmentOrder (TransactionFulfillmentOrderID, FulfillmentCentreID, TransactionSupplyOrderID, EntityID, FulfillmentStatus) VALUES (150012, 150002, 150032, 15000, 1); " &
            "INSERT INTO TransactionFulfillmentOrderDetail (TransactionFulfillmentOrderDetailID, TransactionFulfillmentOrderID, ItemID, OrderPurchaseUnitCode, FulfillmentDetailStatus, OrderQty, BackorderQty) VALUES (150012, 150012, 150051, 'EA', 5, 2, 2), (150013, 150012, 150052, 'EA', 5, 3, 3)")
        ' Available stock is the 4 from the single production transaction.
        Assert.Equal(4.0, FulfillmentService.GetAvailableQty(15998, 150052))
        Dim allocation As New FulfillmentOrderDetailList From {New FulfillmentOrderDetail With {.TransactionFulfillmentOrderID = 150012, .TransactionFulfillmentOrderDetailID = 150013, .AllocateQty = 3}}
        FulfillmentService.ProcessOrderDetailAllocationConfirm(allocation, New BusinessUser With {.UserID = 150000, .EntityID = 15000, .FullName = "Ann Allocate"}, #12/14/2026 10:00:00 AM#, 150002)
        ' The BUNS line moves to status 4 with 3 committed and no backorder. The BREAD line, which
        ' the allocation does not name, stays at 5 0 2.
        Assert.Equal("150051 5 0 2, 150052 4 3 0", Sql("SELECT GROUP_CONCAT(CONCAT_WS(' ', ItemID, FulfillmentDetailStatus, ROUND(CommitedQty), ROUND(BackorderQty)) ORDER BY TransactionFulfillmentOrderDetailID SEPARATOR ', ') FROM TransactionFulfillmentOrderDetail WHERE TransactionFulfillmentOrderID = 150012"))
        ' Committing 3 of the 4 leaves 1 available at the centre's entity.
        Assert.Equal(1.0, FulfillmentService.GetAvailableQty(15998, 150052))
    End Sub

    <Fact>
    Public Sub RejectedFulfillmentOrderRejectsItsLinesAndCancelsItsSupplyOrder()
        ' Supply order 150030 is Open. Its fulfillment order 150010 has status 0 and one line at
        ' status 0.
        Sql("REPLACE INTO Vendor (VendorID, VendorName) VALUES (150000, 'Dairy 150000'); REPLACE INTO Entity (EntityID, Entity) VALUES (15000, 'Store 15000'); " &
            "REPLACE INTO FulfillmentCentre (FulfillmentCentreID, EntityID, VendorID) VALUES (150000, 15999, 150000); DELETE FROM TransactionSupplyOrder WHERE iTransaction_num = 150030; " &
            "INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt, iRequired_dt, sStatus) VALUES (150030, 15000, '150000', '2026-12-14', '2026-12-16', 'Open'); " &
            "DELETE FROM TransactionFulfillmentOrderDetail WHERE TransactionFulfillmentOrderID = 150010; DELETE FROM TransactionFulfillmentOrder WHERE TransactionFulfillmentOrderID = 150010; " &
            "INSERT INTO TransactionFulfillmentOrder (TransactionFulfillmentOrderID, FulfillmentCentreID, TransactionSupplyOrderID, EntityID, FulfillmentStatus) VALUES (150010, 150000, 150030, 15000, 0); " &
            "INSERT INTO TransactionFulfillmentOrderDetail (TransactionFulfillmentOrderID, ItemID, OrderItemCode, FulfillmentDetailStatus, OrderQty) VALUES (150010, 150001, 'MILK', 0, 3)")
        ' The user is given the CanRejectOrders task, which the reject action is run with.
        Dim user As New BusinessUser With {.UserID = 150000, .EntityID = 15000, .FullName = "Ann Reject", .PermittedTasks = New List(Of Integer) From {Permission.Task.CanRejectOrders}}
        Dim statuses = FulfillmentService.ProcessOrder(New FulfillmentOrder With {.TransactionFulfillmentOrderID = 150010}, Nothing, user, #12/14/2026 10:00:00 AM#, FulfillmentService.RejectAction)
        ' The last of the returned statuses is the one checked, and it reports the state change.
        Assert.Equal(ExecutionStatusCode.StateTransitioned, statuses.Last().ExecutionCode)
        ' The order reaches status 2 with RejectBy set to the user's FullName, its line is at
        ' status 2, and the linked supply order is Cancelled.
        Assert.Equal("2 Ann Reject 2 Cancelled", Sql("SELECT CONCAT(o.FulfillmentStatus, ' ', o.RejectBy, ' ', d.FulfillmentDetailStatus, ' ', s.sStatus) FROM TransactionFulfillmentOrder o " &
            "JOIN TransactionFulfillmentOrderDetail d ON d.TransactionFulfillmentOrderID = o.TransactionFulfillmentOrderID JOIN TransactionSupplyOrder s ON s.iTransaction_num = o.TransactionSupplyOrderID WHERE o.TransactionFulfillmentOrderID = 150010"))
    End Sub

    <Fact>
    Public Sub UnknownFulfillmentActionIsRefusedAsInvalid()
        Dim statuses = FulfillmentService.ProcessOrder(New FulfillmentOrder With {.TransactionFulfillmentOrderID = 150011}, Nothing, New BusinessUser(), #12/14/2026#, "Shred")
        ' "Shred" is not an action, so exactly one status comes back, InvalidAction. No order rows
        ' are seeded for this.
        Assert.Equal(ExecutionStatusCode.InvalidAction, statuses.Single().ExecutionCode)
    End Sub

    <Fact>
    Public Sub SalesOrderIsRaisedForTheStoreAndVendorAndItsHeaderUpdated()
        Sql("DELETE FROM TransactionSalesOrder WHERE EntityID = 15000")
        Dim id As Long
        ' The call reports 1 and fills id through its last argument. Later steps use that id.
        Assert.Equal(1, TransactionSalesOrderService.InsertNewSalesOrder(15000, 150000, "Dairy 150000", "BO-150001", 0, 150000, "Ann", id))
        Assert.Equal(1, TransactionSalesOrderService.Update(id, 12.5D, "Bob", 2D, "Leave at the back door", #12/20/2026#, 3, "REF-150001"))
        ' CONCAT_WS checks every header field in one value. Unprocessed comes from the insert; the
        ' rest comes from Update, with freight and discount rounded to two places.
        Assert.Equal("Unprocessed Dairy 150000 Ann 12.50 Bob 2.00 Leave at the back door 2026-12-20 3 REF-150001", Sql("SELECT CONCAT_WS(' ', sStatus, VendorName, CreatedBy, ROUND(Freight, 2), AuthorisedBy, ROUND(Discount, 2), OrderNote, DATE(iRequired_dt), DaysToCover, OrderReference) " &
            "FROM TransactionSalesOrder WHERE TransactionSalesOrderID = " & id))
        ' GetTemplateStatus reads back the same Unprocessed status.
        Assert.Equal("Unprocessed", TransactionSalesOrderService.GetTemplateStatus(id))
    End Sub

    <Fact>
    Public Sub StandardOrderTemplateTakesTheStandardOrdersLinesAtTheStoresVendorPrices()
        ' Vendor 150001 sells store 15000 a MILK crate at 12.50 and a CREAM tub at 4, each with
        ' its own description and unit.
        Sql("DELETE d FROM VendorEntityStandardOrderDetail d JOIN VendorEntityStandardOrder s ON s.VendorEntityStandardOrderID = d.VendorEntityStandardOrderID WHERE s.VendorID = 150001; DELETE FROM VendorEntityStandardOrder WHERE VendorID = 150001; " &
            "DELETE FROM VendorEntityItem WHERE VendorID = 150001; INSERT INTO VendorEntityItem (VendorID, EntityID, ItemID, VendorCode, VendorDescription, PurchaseUnit, PurchasePrice) VALUES (150001, 15000, 150001, 'MILK', 'Milk 2L crate', 'Crate', 12.5), (150001, 15000, 150002, 'CREAM', 'Cream tub', 'Tub', 4); " &
            "DELETE FROM TransactionSalesOrder WHERE EntityID = 15000")
        Dim standardOrderId = CLng(VendorEntityStandardOrderService.Insert(New StandardOrder With {.EntityID = 15000, .VendorID = 150001, .StandardOrder = 1, .OrderClassID = 150000}))
        ' Lines are added directly: CREAM 2 at SortOrder 1 and MILK 6 at SortOrder 2.
        Sql("INSERT INTO VendorEntityStandardOrderDetail (VendorEntityStandardOrderID, VendorID, EntityID, ItemID, StandardOrderQty, SortOrder) VALUES (" & standardOrderId & ", 150001, 15000, 150002, 2, 1), (" & standardOrderId & ", 150001, 15000, 150001, 6, 2)")
        ' A standard-order template for store 15000 and vendor 150001 is built from the standard
        ' order's lines and returns the new sales order id.
        Dim salesOrderId = TransactionSalesOrderService.CreateOrderTemplate(OrderType.OrderTypes.StandardOrder, 15000, 150001, "Dairy 150001", "", 150000, standardOrderId, Date.MinValue, Date.MinValue, 0, 0, 0, "Ann")
        ' Each sales line takes its description, unit and price from the store's vendor item and
        ' its quantity from the standard order. They are listed by SortOrder, so Cream comes
        ' first.
        Assert.Equal("Cream tub 2 Tub 4.00, Milk 2L crate 6 Crate 12.50", Sql("SELECT GROUP_CONCAT(CONCAT_WS(' ', sDescription, ROUND(fOrdered_qty), sSellUnit_cd, ROUND(mUnitPrice_amt, 2)) ORDER BY SortOrder SEPARATOR ', ') " &
            "FROM TransactionSalesOrderDetail WHERE TransactionSalesOrderID = " & salesOrderId))
    End Sub

    <Fact>
    Public Sub SalesOrderLineIsAddedForTheStoresVendorItemAfterTheOthers()
        ' Sales order 150000 already has one line at SortOrder 4.
        Sql("DELETE FROM VendorEntityItem WHERE VendorID = 150002; INSERT INTO VendorEntityItem (VendorID, EntityID, ItemID, VendorCode, VendorDescription) VALUES (150002, 15000, 150001, 'MILK', 'Milk 2L crate'); " &
            "DELETE FROM TransactionSalesOrderDetail WHERE TransactionSalesOrderID = 150000; INSERT INTO TransactionSalesOrderDetail (TransactionSalesOrderID, VendorID, ItemID, SortOrder) VALUES (150000, 150002, 150002, 4)")
        Dim vendorEntityItemId As Long = Sql("SELECT VendorEntityItemID FROM VendorEntityItem WHERE VendorID = 150002")
        ' The line service is resolved through IoC by its interface.
        Dim lines = IoC.Resolve(Of Interfaces.ITransactionSalesOrderDetailService)()
        ' Adds a line for the vendor item of MILK (item 150001) with quantity 3, crate unit and
        ' price 12.5. The call reports one row.
        Assert.Equal(1, lines.InsertByVendorEntityItemID(150000, 15000, vendorEntityItemId, 3, 12.5, "Crate", 1, True, True, 0, 0, 1, 0, 3))
        ' The new line gets SortOrder 5, after the existing 4. Both its ordered and original
        ' quantities are 3.
        Assert.Equal("150001 3 3 5 Crate", Sql("SELECT CONCAT_WS(' ', ItemID, ROUND(fOrdered_qty), ROUND(OriginalOrderQty), SortOrder, sSellUnit_cd) FROM TransactionSalesOrderDetail WHERE TransactionSalesOrderID = 150000 AND VendorEntityItemID = " & vendorEntityItemId))
    End Sub

    <Fact>
    Public Sub OrderActionItemIsSavedAndItsScheduledOrderCancelledBackToScheduled()
        ' Store 15000's action item rows and vendor 150000's action items are cleared. Supply
        ' order 150040 is seeded Open with the current time.
        Sql("DELETE FROM ActionItemInstance WHERE EntityID = 15000; DELETE FROM ActionItem WHERE VendorID = 150000; REPLACE INTO Customisation (CustomisationFunction, EntityID, CustomisationValue) VALUES (219, 0, 48); " &
            "DELETE FROM TransactionSupplyOrder WHERE iTransaction_num = 150040; INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt, sStatus) VALUES (150040, 15000, '150000', NOW(), 'Open')")
        ' An order-type action item for vendor 150000 with a required offset of 2880 and a date
        ' pattern starting 14 December. No ZoneID is set.
        Dim item As New ActionItem With {.ActionTypeID = ActionItem.ActionType.Order, .EntityID = 15000, .Title = "Dairy order", .VendorID = 150000, .OrderClassID = 150000, .OrderRequiredOffset = 2880, .IsActive = True,
            .Pattern = New DatePattern With {.Frequency = 2, .Interval = 1, .DaysOfWeek = "1#4", .StartDate = #12/14/2026#}}
        ' Saving reports 1 and sets item.ActionItemID, which the read-back and the instance row
        ' use.
        Assert.Equal(1, ActionItemService.SaveOrderActionItem(item))
        Dim stored = ActionItemService.GetActionItemById(item.ActionItemID)
        ' The unset ZoneID reads back as Integer.MinValue, shown here as "-".
        Assert.Equal({"Dairy order", "150000", "2880", "1#4", "-"}, {stored.Title, CStr(stored.VendorID), CStr(stored.OrderRequiredOffset), stored.Pattern.DaysOfWeek, If(stored.ZoneID = Integer.MinValue, "-", "zone")})
        ' An instance with status 2 links the action item to supply order 150040 and sales order
        ' 150041.
        Sql("INSERT INTO ActionItemInstance (ActionItemID, EntityID, ActionItemDate, Status, TransactionSupplyOrderID, TransactionSalesOrderID) VALUES (" & item.ActionItemID & ", 15000, '2026-12-14', 2, 150040, 150041)")
        ' Cancelling supply order 150040 finds the instance that placed it and succeeds.
        Assert.True(ActionItemService.TryCancelScheduledOrder(150040, 15000))
        ' The instance returns to status 0 and no longer points at either order. COALESCE turns a
        ' cleared NULL link into 0 so the comparison gives 0 rather than NULL.
        Assert.Equal("0 0 0", Sql("SELECT CONCAT_WS(' ', Status, COALESCE(TransactionSupplyOrderID, 0) = 150040, COALESCE(TransactionSalesOrderID, 0) = 150041) FROM ActionItemInstance WHERE ActionItemID = " & item.ActionItemID))
    End Sub

    <Fact>
    Public Sub CancellingAnOrderNoActionItemPlacedHasNothingToUndo()
        Sql("DELETE FROM ActionItemInstance WHERE TransactionSupplyOrderID = 150041")
        ' No instance refers to order 150041, yet the call still returns True.
        Assert.True(ActionItemService.TryCancelScheduledOrder(150041, 15000))
    End Sub

    <Fact>
    Public Sub NewVendorIsAddedAndLinkedToEachListedStore()
        ' VendorEntity links are deleted before the vendor row they join to.
        Sql("DELETE ve FROM VendorEntity ve JOIN Vendor v ON v.VendorID = ve.VendorID WHERE v.VendorName = 'Bakery 15'; DELETE FROM Vendor WHERE VendorName = 'Bakery 15'")
        ' Returns the new vendor's id. The last argument True is read back as LocalVendor.
        Dim vendorId = VendorService.AddNewVendorWithEntityList(New List(Of Long) From {15000, 15001}, "Bakery 15", "Bea", "555-15", #12/14/2026#, True)
        Dim vendor = IoC.Resolve(Of Interfaces.IVendorService)().GetVendorByVendorID(vendorId)
        Assert.Equal({"Bakery 15", "True"}, {vendor.VendorName, CStr(vendor.LocalVendor)})
        ' Each listed store gets one VendorEntity link to the new vendor.
        Assert.Equal("15000,15001", Sql("SELECT GROUP_CONCAT(EntityID ORDER BY EntityID) FROM VendorEntity WHERE VendorID = " & vendorId))
    End Sub

    <Fact>
    Public Sub VendorItemIsStoredAndLinkedToItsGenericItem()
        Sql("REPLACE INTO Vendor (VendorID, VendorName) VALUES (150003, 'Dairy 150003'); DELETE FROM VendorItem WHERE VendorID = 150003; DELETE FROM VendorGenericItem WHERE GenericVendorItemId = 150009")
        ' Stores MILK-15 at 2.40 for vendor 150003 and item 150001. The call reports one row.
        Assert.Equal(1, VendorItemService.InsertVendorItem(New VendorItem With {.VendorID = 150003, .ItemID = 150001, .VendorCode = "MILK-15", .VendorPrice = 2.4D, .VendorDescription = "Milk 2L"}))
        Dim item = VendorItemService.GetVendorItemByVendorIDItemID(150003, 150001)
        ' VendorName comes from the Vendor row seeded above, not from the inserted item.
        Assert.Equal({"MILK-15", "2.40", "Dairy 150003"}, {item.VendorCode, item.VendorPrice.ToString("0.00"), item.VendorName})
        ' Links the stored vendor item, as the concrete item, to generic item 150009.
        Assert.Equal(1, Inventory.InventoryItems.VendorGenericItemService.InsertVendorGenericItem(New Global.Brinofen.BusinessObjects.Inventory.InventoryItems.VendorGenericItem With {.VendorItemId = item.VendorItemID, .GenericVendorItemId = 150009}))
        ' Looking up by the concrete item returns exactly that one generic id.
        Assert.Equal({150009L}, Inventory.InventoryItems.VendorGenericItemService.GetVendorGenericItemByConcreteItem(item.VendorItemID).Select(Function(g) g.GenericVendorItemId))
        ' Item group 150020 holds CREAM-15 and MILK-15 with purchase unit CS150, and that unit is
        ' seeded in UnitOfMeasure.
        Sql("DELETE FROM Item WHERE ItemGroupID = 150020; REPLACE INTO Item (ItemID, ItemCode, Description, ItemGroupID, PurchaseUnit) VALUES (150020, 'CREAM-15', 'Cream 1L', 150020, 'CS150'), (150021, 'MILK-15', 'Milk 1L', 150020, 'CS150'); " &
            "DELETE FROM UnitOfMeasure WHERE UomName = 'CS150'; INSERT INTO UnitOfMeasure (UomName) VALUES ('CS150')")
        ' Inserts vendor items for the whole item group 150020 for vendor 150003, and the call
        ' reports 1.
        Assert.Equal(1, VendorItemService.InsertVendorItemWithTriggerByItemGroup(150003, 150020, False, Nothing, False, False, False)) ' MILK-15 is the vendor's code already
    End Sub

    <Fact>
    Public Sub InvoiceNumberOfAnotherVendorIsThePrefixAndTheNextTakeANumber()
        Dim prefixed = ConfigurationEnum.SOUseDefaultInvoiceNoPrefix
        ' The setting's default value is '0', while template 36030, linked to entity 36030,
        ' overrides it with '1'.
        Sql($"DELETE FROM ConfigurationSetting WHERE ConfigurationEnum = {CInt(prefixed)}; DELETE FROM ConfigurationSettingValue WHERE ConfigurationSettingID = 36030; DELETE FROM ConfigurationEntityTemplate WHERE ConfigurationTemplateID = 36030;
             INSERT INTO ConfigurationSetting (ConfigurationSettingID, ConfigurationEnum, Value) VALUES (36030, {CInt(prefixed)}, '0'); INSERT INTO ConfigurationSettingValue (ConfigurationSettingID, ConfigurationTemplateID, Value) VALUES (36030, 36030, '1');
             INSERT INTO ConfigurationEntityTemplate (ConfigurationTemplateID, EntityID) VALUES (36030, 36030)")
        ' The cached value of this setting is cleared so the rows just seeded are read.
        ConfigurationService.ClearConfigurationCache(prefixed)
        ' Entity 36030 (which has the override), 36031 and prefix 'S' are passed.
        Dim first = TransactionSalesOrderService.GenerateInvoiceNo(36030, 36031, "S"c)
        Dim second = TransactionSalesOrderService.GenerateInvoiceNo(36030, 36031, "S"c)
        ' The first number is S followed by digits with no leading zero.
        Assert.Matches("^S[1-9][0-9]*$", first)
        ' The second call gives the next number, one higher than the first.
        Assert.Equal(CLng(first.Substring(1)) + 1, CLng(second.Substring(1)))
    End Sub

End Class
