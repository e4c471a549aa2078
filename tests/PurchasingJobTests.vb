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

End Class
