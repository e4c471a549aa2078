Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Services.Interfaces

' Jobs of the audit trail: audits with typed detail rows, audit report data, audit log rows, data-import audit items and
' web-service call audits; seeded ids: entities 11000-11999, others 110000-119999.
Public Class AuditJobTests

    <Fact>
    Public Sub OrderingAuditIsWrittenWithItsDetailRows()
        ' The item is only built here; its AuditID is filled in by the Audit call below, which the
        ' next asserts read back.
        Dim item = AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Ordering, AuditItem.AuditEvent.Ordering_Order, "Users order audit", "Order 110001 changed", 11030)
        Dim details As New AuditOrderingList From {
            New AuditOrdering With {.OrderNumber = "U110001", .OrderDetailID = 110001, .AuditField = "Quantity", .OldValue = "2", .NewValue = "5", .AuditDetails = "qty"},
            New AuditOrdering With {.OrderNumber = "U110001", .OrderDetailID = 110002, .AuditField = "Price", .OldValue = "1.00", .NewValue = "1.10", .AuditDetails = "price"}}
        ' The ordering wrapper writes the header row plus both detail rows, all keyed by the new
        ' AuditID.
        AuditService.Audit(New AuditableItemOrdering(item, details), True)
        Assert.True(item.AuditID > 0)
        Assert.Equal("Users order audit", Sql("SELECT AuditTitle FROM Audit WHERE AuditID = " & item.AuditID))
        ' Detail rows come back in the order they were added: Quantity, then Price.
        Dim rows = AuditService.AuditOrderingListByAuditId(item.AuditID).Tables(0).Rows.Cast(Of DataRow)
        Assert.Equal({"Quantity 2>5", "Price 1.00>1.10"}, rows.Select(Function(r) $"{r("AuditField")} {r("OldValue")}>{r("NewValue")}"))
        Dim shiftAudit = AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Ordering, AuditItem.AuditEvent.Ordering_Order, "Users shift audit", "Shift changed", 11030)
        ' This overload of the resolved service takes the detail list as its own argument instead
        ' of a wrapper; here it is one attendance detail.
        IoC.Resolve(Of IAuditService)().Audit(shiftAudit, New AuditItemAttendanceList From {New AuditItemAttendance With {.AuditField = "ClockIn", .OldValue = "08:00", .NewValue = "08:15"}}, True)
        Assert.Equal("ClockIn 08:15", AuditService.AuditItemAttendanceListByAuditID(shiftAudit.AuditID).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) $"{r("AuditField")} {r("NewValue")}").Single())
        ' Deleting the audit also removes its ordering detail rows, which the count of zero
        ' checks.
        AuditService.DeleteAuditItem(item)
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM AuditOrdering WHERE AuditID = " & item.AuditID)))
    End Sub

    <Fact>
    Public Sub AuditThatNeedsDetailRowsIsNotWrittenWithoutThem()
        ' The count is taken by title because this audit is never stored, so it never has an id to
        ' look up.
        Const Audits As String = "SELECT COUNT(*) FROM Audit WHERE AuditTitle = 'Users empty order audit'"
        Dim before = CLng(Sql(Audits))
        Dim item = AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Ordering, AuditItem.AuditEvent.Ordering_Order, "Users empty order audit", "nothing changed", 11030)
        ' With an empty detail list not even the header is written, so the count stays as before.
        AuditService.Audit(New AuditableItemOrdering(item, New AuditOrderingList()), True)
        Assert.Equal(before, CLng(Sql(Audits)))
    End Sub

    <Fact>
    Public Sub BankingAuditReportListsTheDailyBankingClosesOfTheStores()
        ' Seeds, for 9 March, two banking closes (event 134) for stores 11030 and 11031 and a
        ' deposit (event 121) for 11030, plus a close for 11030 on 12 March.
        Sql("DELETE FROM Audit WHERE EventEntityID IN (11030, 11031);" &
            "INSERT INTO Audit (AuditDateTime, AuditCategoryID, AuditEventID, AuditTitle, AuditDetails, EventEntityID) VALUES " &
            "('2026-03-09 22:00', 11, 134, 'Banking closed', 'Users store 11030', 11030), ('2026-03-09 22:05', 11, 134, 'Banking closed', 'Users store 11031', 11031), " &
            "('2026-03-09 22:10', 11, 121, 'Deposit created', 'Users store 11030', 11030), ('2026-03-12 22:00', 11, 134, 'Banking closed', 'Users store 11030 later', 11030)")
        ' Only the 22:00 close of 11030 fits: 11031 differs in store, the deposit in event and the
        ' later close in date.
        Dim report = AuditService.GetBankingAuditReportData("11030", #3/9/2026#, #3/10/2026#)
        Assert.Equal({"Users store 11030"}, report.Select(Function(a) a.AuditDetails))
        ' The report on the next line looks an hour either side of now, so it finds this new audit
        ' and none of the March rows. The delete above cleared audits left by earlier runs.
        AuditService.AuditCashDepositAction(AuditItem.AuditEvent.CashierMgmt_TransactionCashDeposit_Update_CashDetails, "Users store 11030 recount", Nothing, 11030, New AuditItemCashDepositList())
        Assert.Equal({"Users store 11030 recount"}, AuditService.GetCashierManagementAuditReportData("11030", Date.UtcNow.AddHours(-1), Date.UtcNow.AddHours(1)).Select(Function(a) a.AuditDetails))
    End Sub

    <Fact>
    Public Sub AuditLogRowsAndAdjustmentsAreListedByTheirLink()
        Sql("DELETE FROM AuditLog WHERE LinkID = 110001 OR Entity = 'Users store'")
        Assert.Equal(1, AuditLogService.Insert(#3/9/2026 10:00:00 AM#, "Stock", "Count entered", "first count", 3, 4.5, "users.ann", "Ann Lee", "Users store", 110001L))
        ' The adjustment row shares link 110001 with the row above, so both are listed under that
        ' link next.
        Assert.Equal(1, AuditLogService.InsertAdjustments(#3/9/2026 11:00:00 AM#, "Stock", "Count adjusted", "recount", -1, -1.5, "users.ann", "Ann Lee", "Users store", 110001L))
        Assert.Equal({"Count entered", "Count adjusted"}, AuditLogService.ListByLinkID(110001).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Title"))))
        ' For the same entity and day only one row counts as an adjustment, though both rows fall
        ' on 9 March.
        Assert.Equal(1, AuditLogService.ListAdjustments("Users store", #3/9/2026#, #3/9/2026#).Rows.Count)
    End Sub

    <Fact>
    Public Sub RecentCompletedImportOfATypeIsFound()
        Sql("DELETE FROM AuditDataImport WHERE ImportType = 110;")
        ' All three rows share import type 110. The delete above keeps rows from earlier runs from
        ' competing to be the most recent.
        AuditDataImportService.InsertAuditDataItem(New AuditDataImport(0, 110001, 1, 1, 1, 1, "Users import ok") With {.DataImportType = 110})
        AuditDataImportService.InsertAuditDataItem(New AuditDataImport(0, 110002, 1, 1, 1, 1, "Users import later") With {.DataImportType = 110})
        AuditDataImportService.InsertAuditDataItem(New AuditDataImport(0, 110002, 2, 1, 2, 1, "Users import failed") With {.DataImportType = 110})
        ' The expected row is the first one inserted, so neither the later row for import 110002
        ' nor its failed row counts as the recent completed import.
        Assert.Equal("Users import ok", AuditDataImportService.GetRecentAuditDataItemByImportType(110).AuditDetails)
        Dim importAudit As New AuditableItemDataImport(Nothing, Nothing)
        ' The formatter needs no audit data: in column 1 the value 2 becomes the text Validation,
        ' while column 4 returns its text unchanged.
        Assert.Equal({"Validation", "Users import ok"}, {importAudit.FormatCellData("2", 1), importAudit.FormatCellData("Users import ok", 4)})
    End Sub

    <Fact>
    Public Sub ImportTypeWithoutAuditItemsHasNoRecentImport()
        Sql("DELETE FROM AuditDataImport WHERE ImportType = 111;")
        ' An import type with no rows yields Nothing rather than an empty item.
        Assert.Null(AuditDataImportService.GetRecentAuditDataItemByImportType(111))
    End Sub

    <Fact>
    Public Sub WebServiceCallIsSavedForAudit()
        ' Counting before and after, with tests run one at a time, keeps rows already in the table
        ' from mattering. Save of an empty call must return a positive value and add exactly one
        ' row.
        Dim before = CLng(Sql("SELECT COUNT(*) FROM WebServiceAudit"))
        Assert.True(IoC.Resolve(Of IWebServiceAuditService)().Save(New WebServiceCall()) > 0)
        Assert.Equal(before + 1, CLng(Sql("SELECT COUNT(*) FROM WebServiceAudit")))
    End Sub

    <Fact>
    Public Sub AttendanceAuditReportTakesEachShiftsEndFromTheShiftItNames()
        ' The shift id appears under two labels, AttendShiftID and WorkedShiftId, and neither
        ' shift's end time appears in the audit text.
        Sql("DELETE FROM Audit WHERE EventEntityID = 34150; DELETE FROM AttendShift WHERE AttendShiftID IN (340150, 340151);
             INSERT INTO AttendShift (AttendShiftID, EntityID, EmployeeID, StartTime, EndTime) VALUES (340150, 34150, 340152, '2031-03-04 09:00', '2031-03-04 17:00'), (340151, 34150, 340153, '2031-03-04 10:00', '2031-03-04 15:30');
             INSERT INTO Audit (AuditDateTime, AuditCategoryID, AuditEventID, AuditDetails, EventEntityID) VALUES
               ('2031-03-04 09:01', 1, 1, 'For Ann Smith - PunchIn (Username:ann, EmployeeNumber: E340152). Shift Started 2031-03-04 09:00:00 (AttendShiftID: 340150)', 34150),
               ('2031-03-04 10:01', 1, 1, 'For Bob Jones - PunchIn (Username:bob, EmployeeNumber: E340153). Shift Started 2031-03-04 10:00:00 (WorkedShiftId: 340151).', 34150)")
        Dim report = AuditService.GetTimeAttendanceAuditReportData(#3/4/2031#, #3/5/2031#)
        ' Each end time (17:00, 15:30) comes from the shift whose id the text names, so both
        ' labels must resolve.
        Assert.Equal({"Ann Smith 17:00", "Bob Jones 15:30"}, report.Select(Function(a) $"{a.PartnerFullName} {a.EndTime:HH:mm}"))
        AuditService.AuditAttendanceAction(AuditItem.AuditEvent.RENVATECAttendanceOps_PunchIN, New AttendShift With {.AttendShiftID = 340150, .EmployeeID = 340152, .StartTime = #3/4/2031 9:00:00 AM#}, New AuditActionOriginator("Users clock"), 34150, Nothing)
        ' The shift object carries no names, so name, username and employee number come out empty.
        ' The start time is formatted with Date.ToString, and the expected text uses the same call
        ' so it matches under the current culture.
        Assert.Equal({"For  (Username:, EmployeeNumber: ). Shift Started " & #3/4/2031 9:00:00 AM#.ToString() & " (AttendShiftID: 340150)"}, AuditService.GetAuditAttendanceMgmtReportData("34150", Date.UtcNow.AddHours(-1), Date.UtcNow.AddHours(1)).Select(Function(a) a.AuditDetails))
    End Sub

    <Fact>
    Public Sub ForecastAdjustmentAuditsAreListedByTheDatesTheyAdjust()
        ' Seeds two audits for 34155 with one adjustment range each: Scale covers 1-7 March and
        ' Item covers 1-7 April. Child rows are deleted through the join before their audits.
        Sql("DELETE f FROM AuditForecastAdjustment f JOIN Audit a ON a.AuditID = f.AuditID WHERE a.EventEntityID = 34155; DELETE FROM Audit WHERE EventEntityID = 34155;
             INSERT INTO Audit (AuditDateTime, AuditCategoryID, AuditEventID, AuditTitle, EventEntityID) VALUES ('2031-02-01', 1, 1, 'Scale 34155', 34155), ('2031-02-02', 1, 1, 'Item 34155', 34155);
             INSERT INTO AuditForecastAdjustment (AuditID, StartDate, EndDate) SELECT AuditID, IF(AuditTitle LIKE 'Scale%', '2031-03-01', '2031-04-01'), IF(AuditTitle LIKE 'Scale%', '2031-03-07', '2031-04-07') FROM Audit WHERE EventEntityID = 34155")
        ' The 5-20 March range overlaps only the Scale range, which is found although its audit is
        ' dated 1 February.
        Assert.Equal({"Scale 34155"}, AuditService.ListByForecastAdjustmentDate(34155, #3/5/2031#, #3/20/2031#).Select(Function(a) a.AuditTitle))
    End Sub

End Class
