Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Services.Interfaces

' Jobs of the audit trail: audits with typed detail rows, audit report data, audit log rows, data-import audit items and
' web-service call audits (J38-J42); seeded ids: entities 11000-11999, others 110000-119999.
Public Class AuditJobTests

    <Fact>
    Public Sub OrderingAuditIsWrittenWithItsDetailRows()
        Dim item = AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Ordering, AuditItem.AuditEvent.Ordering_Order, "Users order audit", "Order 110001 changed", 11030)
        Dim details As New AuditOrderingList From {
            New AuditOrdering With {.OrderNumber = "U110001", .OrderDetailID = 110001, .AuditField = "Quantity", .OldValue = "2", .NewValue = "5", .AuditDetails = "qty"},
            New AuditOrdering With {.OrderNumber = "U110001", .OrderDetailID = 110002, .AuditField = "Price", .OldValue = "1.00", .NewValue = "1.10", .AuditDetails = "price"}}
        AuditService.Audit(New AuditableItemOrdering(item, details), True)
        Assert.True(item.AuditID > 0)
        Assert.Equal("Users order audit", Sql("SELECT AuditTitle FROM Audit WHERE AuditID = " & item.AuditID))
        Dim rows = AuditService.AuditOrderingListByAuditId(item.AuditID).Tables(0).Rows.Cast(Of DataRow)
        Assert.Equal({"Quantity 2>5", "Price 1.00>1.10"}, rows.Select(Function(r) $"{r("AuditField")} {r("OldValue")}>{r("NewValue")}"))
        Dim shiftAudit = AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Ordering, AuditItem.AuditEvent.Ordering_Order, "Users shift audit", "Shift changed", 11030)
        IoC.Resolve(Of IAuditService)().Audit(shiftAudit, New AuditItemAttendanceList From {New AuditItemAttendance With {.AuditField = "ClockIn", .OldValue = "08:00", .NewValue = "08:15"}}, True)
        Assert.Equal("ClockIn 08:15", AuditService.AuditItemAttendanceListByAuditID(shiftAudit.AuditID).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) $"{r("AuditField")} {r("NewValue")}").Single())
        AuditService.DeleteAuditItem(item)
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM AuditOrdering WHERE AuditID = " & item.AuditID)))
    End Sub

    <Fact>
    Public Sub AuditThatNeedsDetailRowsIsNotWrittenWithoutThem()
        Const Audits As String = "SELECT COUNT(*) FROM Audit WHERE AuditTitle = 'Users empty order audit'"
        Dim before = CLng(Sql(Audits))
        Dim item = AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Ordering, AuditItem.AuditEvent.Ordering_Order, "Users empty order audit", "nothing changed", 11030)
        AuditService.Audit(New AuditableItemOrdering(item, New AuditOrderingList()), True)
        Assert.Equal(before, CLng(Sql(Audits)))
    End Sub

    <Fact>
    Public Sub BankingAuditReportListsTheDailyBankingClosesOfTheStores()
        Sql("DELETE FROM Audit WHERE EventEntityID IN (11030, 11031);" &
            "INSERT INTO Audit (AuditDateTime, AuditCategoryID, AuditEventID, AuditTitle, AuditDetails, EventEntityID) VALUES " &
            "('2026-03-09 22:00', 11, 134, 'Banking closed', 'Users store 11030', 11030), ('2026-03-09 22:05', 11, 134, 'Banking closed', 'Users store 11031', 11031), " &
            "('2026-03-09 22:10', 11, 121, 'Deposit created', 'Users store 11030', 11030), ('2026-03-12 22:00', 11, 134, 'Banking closed', 'Users store 11030 later', 11030)")
        Dim report = AuditService.GetBankingAuditReportData("11030", #3/9/2026#, #3/10/2026#)
        Assert.Equal({"Users store 11030"}, report.Select(Function(a) a.AuditDetails))
    End Sub

    <Fact>
    Public Sub AuditLogRowsAndAdjustmentsAreListedByTheirLink()
        Sql("DELETE FROM AuditLog WHERE LinkID = 110001 OR Entity = 'Users store'")
        Assert.Equal(1, AuditLogService.Insert(#3/9/2026 10:00:00 AM#, "Stock", "Count entered", "first count", 3, 4.5, "users.ann", "Ann Lee", "Users store", 110001L))
        Assert.Equal(1, AuditLogService.InsertAdjustments(#3/9/2026 11:00:00 AM#, "Stock", "Count adjusted", "recount", -1, -1.5, "users.ann", "Ann Lee", "Users store", 110001L))
        Assert.Equal({"Count entered", "Count adjusted"}, AuditLogService.ListByLinkID(110001).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Title"))))
        Assert.Equal(1, AuditLogService.ListAdjustments("Users store", #3/9/2026#, #3/9/2026#).Rows.Count)
    End Sub

    <Fact>
    Public Sub RecentCompletedImportOfATypeIsFound()
        Sql("DELETE FROM AuditDataImport WHERE ImportType = 110;")
        AuditDataImportService.InsertAuditDataItem(New AuditDataImport(0, 110001, 1, 1, 1, 1, "Users import ok") With {.DataImportType = 110})
        AuditDataImportService.InsertAuditDataItem(New AuditDataImport(0, 110002, 1, 1, 1, 1, "Users import later") With {.DataImportType = 110})
        AuditDataImportService.InsertAuditDataItem(New AuditDataImport(0, 110002, 2, 1, 2, 1, "Users import failed") With {.DataImportType = 110})
        Assert.Equal("Users import ok", AuditDataImportService.GetRecentAuditDataItemByImportType(110).AuditDetails)
    End Sub

    <Fact>
    Public Sub ImportTypeWithoutAuditItemsHasNoRecentImport()
        Sql("DELETE FROM AuditDataImport WHERE ImportType = 111;")
        Assert.Null(AuditDataImportService.GetRecentAuditDataItemByImportType(111))
    End Sub

    <Fact>
    Public Sub WebServiceCallIsSavedForAudit()
        Dim before = CLng(Sql("SELECT COUNT(*) FROM WebServiceAudit"))
        Assert.True(IoC.Resolve(Of IWebServiceAuditService)().Save(New WebServiceCall()) > 0)
        Assert.Equal(before + 1, CLng(Sql("SELECT COUNT(*) FROM WebServiceAudit")))
    End Sub

End Class
