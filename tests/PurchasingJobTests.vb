Imports Brinofen.BusinessObjects
Imports Brinofen.Data

' Ordering and vendor jobs J122-J139 not yet covered by OrderingJobTests, each through the entry its callers use.
' Seeded rows use entity ids 15000-15999, other ids 150000-159999.
Public Class PurchasingJobTests

    <Fact>
    Public Sub AllocationIsStoredAndAnOverlappingOneIsReported()
        Sql("DELETE FROM Allocation WHERE EntityID = 15000")
        Assert.Equal(1, AllocationService.InsertAllocation("S15000", 15000, "MILK-15", 12, 7, #12/1/2026#, #12/31/2026#))
        Assert.Contains("2026-12-01 to 2026-12-31", AllocationService.CheckAllocationExists(15000, "MILK-15", #12/20/2026#, #1/10/2027#))
        Assert.True(String.IsNullOrEmpty(AllocationService.CheckAllocationExists(15000, "MILK-15", #1/1/2027#, #1/10/2027#)))
    End Sub

    <Fact>
    Public Sub BlanketOrderIsStoredUpdatedAndListedForItsStoreAndVendor()
        Sql("DELETE FROM BlanketOrder WHERE EntityID = 15000")
        Dim order As New BlanketOrder With {.EntityID = 15000, .VendorID = 150000, .StartDate = #12/1/2026#, .EndDate = #12/31/2026#, .Amount = 5000D, .ExternalNo = "BO-150001"}
        Assert.Equal(1, BlanketOrderService.Insert(order))
        order.BlanketOrderID = BlanketOrderService.GetByEntityIDVendorIDExternalNo(15000, 150000, "BO-150001").BlanketOrderID
        order.Amount = 6000D
        Assert.Equal(1, BlanketOrderService.Insert(order))
        Dim rows = BlanketOrderService.ListByEntityIDVendorID(15000, 150000).Tables(0).Rows
        Assert.Equal({"BO-150001", "6000"}, {CStr(rows.Cast(Of DataRow).Single()("ExternalNo")), CDec(rows(0)("Amount")).ToString("0")})
        Assert.True(BlanketOrderService.IsValidBlanketOrderNo(15000, 150000, "BO-150001"))
    End Sub

    <Fact>
    Public Sub BlanketOrderNumberOfAnotherVendorIsNotValid()
        Sql("DELETE FROM BlanketOrder WHERE EntityID = 15000; INSERT INTO BlanketOrder (EntityID, VendorID, ExternalNo) VALUES (15000, 150000, 'BO-150002')")
        Assert.False(BlanketOrderService.IsValidBlanketOrderNo(15000, 150001, "BO-150002"))
    End Sub

    <Fact>
    Public Sub OrderCategoryIsPlacedAfterAnotherAndListedAsATabOfTheOrdersItems()
        Sql("DELETE FROM OrderCategory WHERE OrderCategory LIKE 'Cat 15%'; DELETE FROM TransactionSupplyOrderDetail WHERE iTransaction_num = 150000; DELETE FROM TransactionSupplyOrder WHERE iTransaction_num = 150000; " &
            "DELETE FROM EntityItem WHERE EntityID = 15000; DELETE FROM APTerms WHERE APTerms = '30 days 15'; INSERT INTO APTerms (APTerms, Days) VALUES ('30 days 15', 30)")
        Dim dairy, frozen As Integer
        OrderCategoryService.InsertUpdate("Cat 15 Dairy", 0, dairy)
        OrderCategoryService.InsertUpdate("Cat 15 Frozen", dairy, frozen)
        Assert.Equal("Cat 15 Dairy", Sql("SELECT OrderCategory FROM OrderCategory WHERE OrderCategoryID = " & OrderCategoryService.GetOrderCategoryBefore("Cat 15 Frozen").OrderCategoryID))
        Sql("INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt) VALUES (150000, 15000, '150000', '2026-12-14'); " &
            "INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, ItemID, fOrdered_qty) VALUES (150000, 150001, 1), (150000, 150002, 2); " &
            "INSERT INTO EntityItem (EntityID, ItemID, OrderCategoryID) VALUES (15000, 150001, " & frozen & "), (15000, 150002, " & frozen & "), (15000, 150003, " & dairy & ")")
        Dim tabs = OrderCategoryService.ListOrderTab(150000).Tables(0).Rows.Cast(Of DataRow)
        Assert.Equal({"Cat 15 Frozen"}, tabs.Select(Function(r) CStr(r("OrderCategory"))))
        Assert.Contains("30 days 15", APTermsService.ListAll().Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("APTerms"))))
    End Sub

    <Fact>
    Public Sub VendorDistributionMethodIsStoredAndHandsOutEachEdiMessageItsNextReference()
        Sql("DELETE FROM VendorDistributionMethod WHERE VendorID = 150000; DELETE FROM VendorDistributionFormat WHERE VendorDistributionFormatID = 150000")
        Assert.Equal(1, VendorDistributionService.InsertVendorDistributionMethod(150000, 2, "127.0.0.1", "po", "secret", "po.xml", 21, True))
        Assert.NotNull(VendorDistributionService.GetVendorDistributionMethod(150000, 2))
        Dim methodId As Long = Sql("SELECT VendorDistributionMethodID FROM VendorDistributionMethod WHERE VendorID = 150000")
        Assert.Equal({1L, 2L}, {VendorDistributionService.UpdateAndGetNextEdiMessageReferenceNo(methodId), VendorDistributionService.UpdateAndGetNextEdiMessageReferenceNo(methodId)})
        VendorDistributionService.Insert(150000, 1, "Order XML", "<xsl:stylesheet/>", True)
        Assert.NotNull(VendorDistributionService.GetVendorDistributionFormat(150000))
    End Sub

    <Fact>
    Public Sub UnknownVendorDistributionFormatIsNothing()
        Sql("DELETE FROM VendorDistributionFormat WHERE VendorDistributionFormatID = 150001")
        Assert.Null(VendorDistributionService.GetVendorDistributionFormat(150001))
    End Sub

    <Fact>
    Public Sub StandardOrderIsClonedToAnotherStoreWithTheLinesOfItemsThatStoreBuys()
        Sql("DELETE d FROM VendorEntityStandardOrderDetail d JOIN VendorEntityStandardOrder s ON s.VendorEntityStandardOrderID = d.VendorEntityStandardOrderID WHERE s.VendorID = 150000; DELETE FROM VendorEntityStandardOrder WHERE VendorID = 150000; " &
            "DELETE FROM VendorEntityItem WHERE VendorID = 150000; INSERT INTO VendorEntityItem (VendorID, EntityID, ItemID, VendorCode) VALUES (150000, 15000, 150001, 'MILK'), (150000, 15000, 150002, 'CREAM'), (150000, 15001, 150001, 'MILK')")
        Dim id = CLng(VendorEntityStandardOrderService.Insert(New StandardOrder With {.EntityID = 15000, .VendorID = 150000, .StandardOrder = 1, .OrderClassID = 150000}))
        Assert.True(VendorEntityStandardOrderDetailService.InsertStandardVendorEntityItem(id, 150000, 15000, 150001, 6, 1))
        Assert.True(VendorEntityStandardOrderDetailService.InsertStandardVendorEntityItem(id, 150000, 15000, 150002, 2, 2))
        Dim cloneId = VendorEntityStandardOrderService.CloneStandardOrder(id, 15001)
        Assert.Equal({15001L, 1L}, {VendorEntityStandardOrderService.ListByID(cloneId).EntityID, CLng(VendorEntityStandardOrderService.ListByID(cloneId).StandardOrder)})
        Assert.Equal("150001x6", Sql("SELECT GROUP_CONCAT(CONCAT(ItemID, 'x', StandardOrderQty)) FROM VendorEntityStandardOrderDetail WHERE VendorEntityStandardOrderID = " & cloneId))
    End Sub

    <Fact>
    Public Sub StandardOrderLineOfAnItemTheStoreDoesNotBuyFromTheVendorIsRefused()
        Sql("DELETE FROM VendorEntityItem WHERE VendorID = 150000 AND EntityID = 15002")
        Assert.False(VendorEntityStandardOrderDetailService.InsertStandardVendorEntityItem(150000, 150000, 15002, 150001, 6, 1))
    End Sub

    Private Shared Sub SeedReceivedOrder(ByVal orderNumber As Long)
        Sql("REPLACE INTO Vendor (VendorID, VendorName) VALUES (150000, 'Dairy 150000'); DELETE FROM InvoiceReconciliationStatus WHERE iTransaction_num = " & orderNumber & "; " &
            "DELETE d FROM InvoiceReconciliationDetail d JOIN InvoiceReconciliation r ON r.InvoiceReconciliationID = d.InvoiceReconciliationID WHERE r.OrderNumber = '" & orderNumber & "'; DELETE FROM InvoiceReconciliation WHERE OrderNumber = '" & orderNumber & "'; " &
            "DELETE FROM TransactionSupplyOrder WHERE iTransaction_num = " & orderNumber & "; INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt, sStatus, InvoiceNumber) VALUES (" & orderNumber & ", 15000, '150000', '2026-12-01', 'Received', 'INV-" & orderNumber & "')")
    End Sub

    Private Shared Function NewInvoice(ByVal orderNumber As Long) As Invoice
        Return New Invoice(110D, 10D, 120D) With {.OrderNumber = CStr(orderNumber), .InvoiceNumber = "INV-" & orderNumber, .ConsolidatedInvoiceNumber = "CONS-" & orderNumber, .VendorID = 150000, .EntityID = 15000, .InvoiceDate = #12/2/2026#,
            .LineItems = New InvoiceReconciliationDetailList From {New InvoiceReconciliationDetail With {.Quantity = 4, .UnitPrice = 27.5D, .ItemID = 150001, .VendorItemCode = "MILK"}}}
    End Function

    <Fact>
    Public Sub InvoiceIsStoredWithItsLinesMatchedToItsOrderAndUnmatchedAgain()
        SeedReceivedOrder(150010)
        Dim invoice = NewInvoice(150010)
        Assert.Equal(2, InvoiceReconciliationService.Insert(invoice))
        Assert.Equal("MILK", InvoiceReconciliationDetailService.SelectByInvoiceReconciliationID(invoice.InvoiceReconciliationID).Single().VendorItemCode)
        Assert.Equal(3, InvoiceReconciliationService.MatchPurchaseOrder(PurchaseOrderService.SelectByOrderNumber(150010), invoice, #12/3/2026#, "matched"))
        Assert.Equal("Invoiced CONS-150010 1 1", Sql("SELECT CONCAT(o.sStatus, ' ', o.ConsolidatedInvoiceNumber, ' ', r.IsMatched, ' ', (SELECT COUNT(*) FROM InvoiceReconciliationStatus s WHERE s.iTransaction_num = 150010)) " &
            "FROM TransactionSupplyOrder o JOIN InvoiceReconciliation r ON r.OrderNumber = '150010' WHERE o.iTransaction_num = 150010"))
        Assert.Equal(2, InvoiceReconciliationStatusService.RemoveMapping(150010, False))
        Assert.Equal(0, InvoiceReconciliationService.SelectByOrderNumber(150010).IsMatched)
        Assert.Empty(InvoiceReconciliationStatusService.SelectByTransactionNo(150010))
    End Sub

    <Fact>
    Public Sub OrderAlreadyMatchedToAnInvoiceIsNotMatchedAgain()
        SeedReceivedOrder(150011)
        Dim invoice = NewInvoice(150011)
        InvoiceReconciliationService.Insert(invoice)
        Sql("INSERT INTO InvoiceReconciliationStatus (iTransaction_num, InvoiceReconciliationID, Status) VALUES (150011, " & invoice.InvoiceReconciliationID & ", 1)")
        Assert.Equal(-1, InvoiceReconciliationService.MatchPurchaseOrder(PurchaseOrderService.SelectByOrderNumber(150011), invoice, #12/3/2026#, "matched"))
        Assert.Equal("Received", Sql("SELECT sStatus FROM TransactionSupplyOrder WHERE iTransaction_num = 150011"))
    End Sub

End Class
