''' <summary>Exports: export logs, SAP sequence numbers, sales by tender type and the accounting exports.</summary>
Public Class ExportJobTests

    <Fact>
    Public Sub AnExportLogIsStoredFoundByUserAndStatusAndMoved()
        ' Removes this user's logs from earlier runs, so each find below sees only the log
        ' inserted here.
        Sql("DELETE FROM ExportLog WHERE UserID = 220001")
        Dim exportLogID As Integer = 0
        ' Insert hands back the new id through exportLogID. The variable starts at 0, so the next
        ' assertion shows it was set.
        ExportLogService.Insert(220001, "Export Tester", ExportLogService.ExportTaskStatus.Started, exportLogID)
        Assert.NotEqual(0, exportLogID)
        Assert.Equal("Export Tester", ExportLogService.FindByUserIDStatus(220001, ExportLogService.ExportTaskStatus.Started).FullName)

        ' UpdateStatus answers 1 for the one row it changed. The same log is then found under
        ' Ended and no longer under Started.
        Assert.Equal(1, ExportLogService.UpdateStatus(exportLogID, ExportLogService.ExportTaskStatus.Ended))
        Assert.Null(ExportLogService.FindByUserIDStatus(220001, ExportLogService.ExportTaskStatus.Started))
        Assert.NotNull(ExportLogService.FindByUserIDStatus(220001, ExportLogService.ExportTaskStatus.Ended))
    End Sub

    <Fact>
    Public Sub TheSAPSequenceNumberGoesUpByOneEachCall()
        ' Resets sequence type 3, the row Breeze_Consolidated reads, to 220040. Each call returns
        ' the stored number plus one and keeps it, which gives 220041 and then 220042.
        Sql("DELETE FROM SAPSequenceNo WHERE SequenceType = 3")
        Sql("INSERT INTO SAPSequenceNo (SequenceType, SeqNo) VALUES (3, 220040)")
        Assert.Equal(220041L, SAPSequenceNoService.GetSAPSequenceNo(SAPSequenceNoService.sapSequenceNumber.Breeze_Consolidated))
        Assert.Equal(220042L, SAPSequenceNoService.GetSAPSequenceNo(SAPSequenceNoService.sapSequenceNumber.Breeze_Consolidated))
    End Sub

    <Fact>
    Public Sub SalesAreTotalledByTenderTypeForTheEntityAndDates()
        ' Clears rows from earlier runs in the id ranges that are reinserted below.
        Sql("DELETE FROM TransactionPayment WHERE TransactionSummaryID BETWEEN 220100 AND 220199")
        Sql("DELETE FROM TransactionSummary WHERE TransactionSummaryID BETWEEN 220100 AND 220199")
        Sql("DELETE FROM PaymentType WHERE PaymentTypeID IN (22010, 22011)")
        Sql("INSERT INTO PaymentType (PaymentTypeID, PollPOSID, Code, Description) VALUES (22010, 220001, 'CASH220', 'Cash'), (22011, 220001, 'CARD220', 'Card')")
        ' Only 220100 and 220101 are entity 22001 inside the date range. 220102 falls in the next
        ' month and 220103 belongs to entity 22002.
        Sql("INSERT INTO TransactionSummary (TransactionSummaryID, EntityID, TransactionDate) VALUES (220100, 22001, '2026-03-02 10:00'), (220101, 22001, '2026-03-02 12:00'), (220102, 22001, '2026-04-02 12:00'), (220103, 22002, '2026-03-02 12:00')")
        Sql("INSERT INTO TransactionPayment (TransactionSummaryID, PaymentTypeID, Amount, Quantity) VALUES (220100, 22010, 10, 1), (220101, 22010, 5.5, 1), (220101, 22011, 20, 1), (220102, 22010, 100, 1), (220103, 22010, 100, 1)")

        ' Expected totals are cash 10 + 5.5 = 15.5 from summaries 220100 and 220101, and card 20
        ' from 220101. The two payments of 100 stay out.
        Dim ds As DataSet = TenderTypeSalesExportService.GetSalesTenderTypes(22001, #3/1/2026#, #3/31/2026#)

        Dim rows = ds.Tables("table0").Rows.Cast(Of DataRow)().ToList()
        ' One row comes back per tender type, with cash before card.
        Assert.Equal({"CASH220", "CARD220"}, rows.Select(Function(r) CStr(r("Code"))).ToArray())
        Assert.Equal({15.5D, 20D}, rows.Select(Function(r) CDec(r("Amount"))).ToArray())
    End Sub

    <Fact>
    Public Sub ADayLeavesThePendingAccountsExportListOnceItsDailySalesAreExported()
        Sql("DELETE FROM MXDay WHERE EntityID = 22004")
        ' Two days of entity 22004 are seeded with AccountsExport 0, so both start on the pending
        ' list.
        Sql("INSERT INTO MXDay (MXDayID, EntityID, DayOpen, DayClose, CalendarDay, Title, DayType, AccountsExport) VALUES (220201, 22004, '2026-02-02 06:00', '2026-02-03 05:59', '2026-02-02', 'Mon', 0, 0), (220202, 22004, '2026-02-03 06:00', '2026-02-04 05:59', '2026-02-03', 'Tue', 0, 0)")
        ' The pending list covers all entities. It is filtered to 22004 so rows of other entities
        ' cannot change the result.
        Dim pending = Function() MXDayService.GetPendingDaysForAccountsExport().Tables("tbMXDay").Rows.Cast(Of DataRow)().Where(Function(r) CLng(r("EntityID")) = 22004).Select(Function(r) CLng(r("MXDayID"))).ToArray()
        Assert.Equal({220201L, 220202L}, pending())

        ' Marking day 220201 as DailySales exported changes one row and drops that day from the
        ' list, while 220202 stays.
        Assert.Equal(1, MXDayService.UpdateAccountsExport(220201, MXDayService.AccountsExportType.DailySales))
        Assert.Equal({220202L}, pending())
    End Sub

    <Fact>
    Public Sub AnExportDefinitionIsUpdatedListedAndDeletedWithItsScripts()
        ' The LIKE removes leftovers under either name the definition takes below, 220301 or
        ' 220302.
        Sql("DELETE FROM XSLTManager WHERE Name LIKE 'Export 2203%'")
        ' Insert returns the new XSLTManagerID, which the later calls take as their key.
        Dim id As Long = XSLTService.Insert("Export 220301", "first", "qryMMSXSLTManager_SelectByName", False, "", "<storeNum>.xml", "", True, False, False, "", False)
        Assert.Equal(1, XSLTService.InsertScript(id, "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""/>"))

        Assert.Equal(1, XSLTService.Update(id, "Export 220302", "second", "qryMMSXSLTManager_SelectByName", False, "", "<storeNum>.txt", "Daily", True, False, False, "", False))
        ' The list is read afresh on each call. This lets it check the update now and, after
        ' Delete, that the row is gone.
        Dim listed = Function() XSLTService.ListAll().Tables("table0").Rows.Cast(Of DataRow)().Where(Function(r) CLng(r("XSLTManagerID")) = id).ToList()
        Assert.Equal("second", CStr(listed().Single()("Description")))
        Assert.Equal(1, XSLTService.InsertDetails(id, "@entityId", "entityId", "1"))
        ' InsertDetails answers a row count rather than an id, so the detail's id is read back
        ' through its definition.
        Dim detailID = CLng(Sql("SELECT XSLTManagerDetailsID FROM XSLTManagerDetails WHERE XSLTManagerID = " & id))
        ' UpdateDetails sets the name and a test value of 2. UpdateDetailsValue then overwrites
        ' only the value with 3, and the CONCAT shows both changes took effect.
        Assert.Equal(1, XSLTService.UpdateDetails(detailID, "@storeId", "entityId", "2"))
        Assert.Equal(1, XSLTService.UpdateDetailsValue(detailID, "3"))
        Assert.Equal("@storeId 3", Sql("SELECT CONCAT(Name, ' ', TestValue) FROM XSLTManagerDetails WHERE XSLTManagerDetailsID = " & detailID))
        Assert.Equal(1, XSLTService.DeleteDetailsByID(detailID))
        ' The script id is likewise read back, here from the first script listed for the
        ' definition.
        Dim scriptID = CLng(XSLTService.ListAllScriptsByXSLTManagerID(id).Tables(0).Rows(0)("XSLTManagerScriptID"))
        Assert.Equal(1, XSLTService.UpdateScript(scriptID, "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""/>", "Header"))
        Assert.Equal("Header", CStr(XSLTService.SelectScriptByID(scriptID)("HeaderText")))
        Assert.Equal(1, XSLTService.DeleteScriptByID(scriptID))
        ' The definition inserted above appears both among all exports and among the active ones.
        Assert.Contains(XSLTService.SelectAllExports(), Function(m) m.XSLTManagerID = id)
        Assert.Contains(XSLTService.SelectAllActiveExports(), Function(m) m.XSLTManagerID = id)

        ' After Delete, the definition is no longer listed and no scripts remain under its id.
        XSLTService.Delete(id)
        Assert.Empty(listed())
        Assert.Equal(0L, Convert.ToInt64(Sql("SELECT COUNT(*) FROM XSLTManagerScripts WHERE XSLTManagerID = " & id)))
    End Sub

    <Fact>
    Public Sub TheAttendanceChecksumSetsAuthorisedHoursLessBreaksAgainstAllocatedPayHours()
        Sql("REPLACE INTO Entity (EntityID, Entity, StoreNumber) VALUES (22005, 'Checksum Store', 'S22005')")
        ' The entity row was just replaced. Removing it from the cache lets the checksum report
        ' the new StoreNumber S22005.
        EntityService.RemoveEntityFromCache(22005)
        Sql("DELETE FROM AttendShiftBreak WHERE AttendShiftID BETWEEN 220400 AND 220499")
        Sql("DELETE FROM AttendShift WHERE EntityID = 22005")
        Sql("DELETE FROM LabourPay WHERE EntityID = 22005")
        ' Shift 220401 is 8 authorised hours and 220402 is 4. Shift 220403 is 10 hours but not
        ' authorised.
        Sql("INSERT INTO AttendShift (AttendShiftID, EntityID, EmployeeID, StartTime, EndTime, PayStartTime, PayEndTime, Authorised) VALUES " &
            "(220401, 22005, 220001, '2026-05-04 08:00', '2026-05-04 16:00', '2026-05-04 08:00', '2026-05-04 16:00', 1), " &
            "(220402, 22005, 220002, '2026-05-05 09:00', '2026-05-05 13:00', '2026-05-05 09:00', '2026-05-05 13:00', 1), " &
            "(220403, 22005, 220003, '2026-05-05 10:00', '2026-05-05 20:00', '2026-05-05 10:00', '2026-05-05 20:00', 0)")
        ' The deducted half-hour break cuts shift 220401 to 7.5 hours.
        Sql("INSERT INTO AttendShiftBreak (AttendShiftID, EmployeeID, BreakPayStartTime, BreakPayEndTime, Deduct) VALUES (220401, 220001, '2026-05-04 12:00', '2026-05-04 12:30', 1)")
        ' Allocated pay hours are 7.5 on the first day and 3.5 on the second, 11.0 in all.
        Sql("INSERT INTO LabourPay (EntityID, TradingDay, EmployeeID, JobID, Hours) VALUES (22005, '2026-05-04', 220001, 220001, 7.5), (22005, '2026-05-05', 220002, 220001, 3.5)")

        ' Attendance is 7.5 + 4 = 11.5, leaving out the unauthorised shift 220403. Processed hours
        ' are the LabourPay total of 11.0. Single means there is one checksum row for the entity
        ' and range.
        Dim checksum = Labour.ExportService.GetTimeAndAttendanceChecksum(22005, #5/4/2026#, #5/11/2026#).Single()

        Assert.Equal("S22005", checksum.StoreNumber)
        Assert.Equal(11.5, checksum.AttendanceHours, 6)
        Assert.Equal(11.0, checksum.ProcessedHours, 6)
    End Sub

    <Fact>
    Public Sub TheInTouchExportWritesTheEntitysEmployeesToItsFolder()
        Dim folder As String = "/tmp/intouch-22000"
        ' Removing the folder first means the wait below can only end on a file written by this
        ' run.
        If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        Sql("REPLACE INTO Entity (EntityID, Entity, StoreNumber) VALUES (22007, 'InTouch Store', 'S22007')")
        Sql("DELETE FROM Users WHERE EntityID = 22007")
        Sql("INSERT INTO Users (UserID, UserName, FirstName, LastName, EntityID, EmployeeID, EmployeeNumber) VALUES (220501, 'it220501', 'Ann', 'Ash', 22007, 220501, 'E220501'), (220502, 'it220502', 'Bob', 'Birch', 22007, 220502, 'E220502')")
        Sql("REPLACE INTO XSLTManager (XSLTManagerID, Name, StoredProcedure, FileName) VALUES (220500, 'InTouch employees 22000', 'qryMMSUser_ListByEntityID', 'intouch.txt')")
        Sql("DELETE FROM XSLTManagerDetails WHERE XSLTManagerID = 220500; DELETE FROM XSLTManagerScripts WHERE XSLTManagerID = 220500")
        ' The definition's one parameter, @entityID of type entityId, receives the entity passed
        ' to the export and feeds qryMMSUser_ListByEntityID.
        Sql("INSERT INTO XSLTManagerDetails (XSLTManagerID, Name, Type) VALUES (220500, '@entityID', 'entityId')")
        ' The script writes each EmployeeNumber of tbResults followed by ';', which gives
        ' E220501;E220502; for the two users.
        Sql("INSERT INTO XSLTManagerScripts (XSLTManagerScriptID, XSLTManagerID, Script) VALUES (220500, 220500, '<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:output method=""text""/>" &
            "<xsl:template match=""/""><xsl:for-each select=""Root/tbResults""><xsl:value-of select=""EmployeeNumber""/>;</xsl:for-each></xsl:template></xsl:stylesheet>')")

        ' The file may appear only after this call returns, so the test waits for it.
        InTouchExportService.ExportEmployees(22007, Nothing, Nothing)

        Dim file As String = IO.Path.Combine(folder, "intouch.txt")
        Dim waited As Integer = 0
        ' Checks every 200 ms and gives up after 20 seconds. If the file never appears, the read
        ' below fails.
        While Not IO.File.Exists(file) AndAlso waited < 20000
            Threading.Thread.Sleep(200)
            waited += 200
        End While
        ' An extra pause lets the write finish after the file first appears.
        Threading.Thread.Sleep(300)
        Assert.Equal("E220501;E220502;", IO.File.ReadAllText(file))
    End Sub

    <Fact>
    Public Sub TheHDSPayrollExportListsTheEntitysEndedShiftsWithHoursLessBreaks()
        Sql("DELETE FROM AttendShiftBreak WHERE AttendShiftID BETWEEN 220600 AND 220699")
        Sql("DELETE FROM AttendShift WHERE EntityID = 22008")
        Sql("DELETE FROM Users WHERE UserID = 220601")
        Sql("INSERT INTO Users (UserID, UserName, FirstName, LastName, EntityID, EmployeeID, EmployeeNumber) VALUES (220601, 'hds220601', 'Cy', 'Cole', 22008, 220601, 'E220601')")
        ' Shift 220601 runs six hours and is authorised. Shift 220602 has no pay end time and is
        ' not authorised, so Single shows it is left out.
        Sql("INSERT INTO AttendShift (AttendShiftID, EntityID, EmployeeID, StartTime, PayStartTime, PayEndTime, Authorised) VALUES " &
            "(220601, 22008, 220601, '2026-05-04 08:00', '2026-05-04 08:00', '2026-05-04 14:00', 1), (220602, 22008, 220601, '2026-05-05 08:00', '2026-05-05 08:00', NULL, 0)")
        Sql("INSERT INTO AttendShiftBreak (AttendShiftID, EmployeeID, BreakPayStartTime, BreakPayEndTime, Deduct) VALUES (220601, 220601, '2026-05-04 11:00', '2026-05-04 11:30', 1)")

        Dim row As DataRow = AttendShiftService.GetHDSExport(22008, #5/4/2026#, #5/11/2026#).Tables("tbAttendShift").Rows.Cast(Of DataRow)().Single()

        Assert.Equal("E220601", CStr(row("EmployeeNumber")))
        ' Six hours less the deducted 30-minute break gives 5.5.
        Assert.Equal(5.5D, CDec(row("Hours")))
    End Sub

    <Fact>
    Public Sub TheArtsSummaryListsTheEntitysTransactionsOfTheBusinessDay()
        Sql("DELETE FROM TransactionSummary WHERE TransactionSummaryID BETWEEN 220700 AND 220799")
        ' The rows are inserted out of time order. Only 220701 and 220702 are entity 22009 on the
        ' requested day: 220703 falls on the next day and 220704 belongs to another entity.
        Sql("INSERT INTO TransactionSummary (TransactionSummaryID, EntityID, TransactionDate, NetSales) VALUES (220702, 22009, '2026-06-01 13:00', 20), (220701, 22009, '2026-06-01 09:00', 10), (220703, 22009, '2026-06-02 09:00', 30), (220704, 22010, '2026-06-01 09:00', 40)")

        ' The service is resolved through the IoC container. The 09:00 sale, 220701, comes back
        ' before the 13:00 sale, 220702.
        Dim summaries = Common.IoC.Resolve(Of Interfaces.Reporting.Exports.IArtsTransactionSummaryService)().GetTransactionSummaryByEntityAndDates(22009, #6/1/2026#)

        Assert.Equal({220701L, 220702L}, summaries.Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("TransactionSummaryID"))).ToArray())
    End Sub

End Class
