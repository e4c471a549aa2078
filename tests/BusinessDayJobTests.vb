Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Services.Interfaces
Imports RENVATEC.Utilities

' Jobs of the business (trading) days, day rules, POS days and shifts, day and shift markers and period close;
' seeded ids: entities 11000-11999, others 110000-119999.
Public Class BusinessDayJobTests

    ''' <summary>
    ''' Three trading days for entity 11001, each open from 06:00 to 05:59:59 the next morning. The
    ''' string starts with its own delete and ends with a semicolon, so tests can append more SQL.
    ''' </summary>
    Private Const TradingDays As String = "DELETE FROM MXDay WHERE EntityID = 11001; INSERT INTO MXDay (MXDayID, EntityID, DayOpen, DayClose, CalendarDay, Title, DayType) VALUES " &
        "(110001, 11001, '2026-03-09 06:00', '2026-03-10 05:59:59', '2026-03-09', 'Mon', 0), (110002, 11001, '2026-03-10 06:00', '2026-03-11 05:59:59', '2026-03-10', 'Tue', 0), " &
        "(110003, 11001, '2026-03-11 06:00', '2026-03-12 05:59:59', '2026-03-11', 'Wed', 1);"

    <Fact>
    Public Sub TradingDayOfACalendarDayAndOfATradingTime()
        Sql(TradingDays)
        Dim open, close As Date
        ' Open and close come back through the two ByRef arguments.
        MXDayService.GetForCalendarDay(11001, #3/10/2026#, open, close)
        Assert.Equal({#3/10/2026 6:00:00 AM#, #3/11/2026 5:59:59 AM#}, {open, close})
        Dim service = IoC.Resolve(Of IMxDayService)()
        ' 02:00 on 10 March is before that day's 06:00 open, so it belongs to the trading day of 9
        ' March.
        Assert.Equal(#3/9/2026#, service.GetCalendarDayForTradingTime(11001, #3/10/2026 2:00:00 AM#, Nothing))
        ' The range selects by calendar day, so the 11th's day is left out.
        Assert.Equal({110001L, 110002L}, service.GetMXDayListByEntityDateRange(11001, #3/9/2026#, #3/10/2026#).Select(Function(d) d.MXDayID))
        ' The ids go in as one comma-separated string, and both listed days are reported as
        ' updated.
        Assert.Equal(2, MXDayService.UpdateDayTypeByIds("110002,110003", MxDayShiftMarker.MxMarkerType.CloseMarker))
        ' Days come back in id order, and the type change above removes none of them.
        Assert.Equal({110001L, 110002L, 110003L}, MXDayService.GetByIdList("110001,110002,110003", Nothing).Select(Function(d) d.MXDayID))
    End Sub

    <Fact>
    Public Sub NoTradingDayForAnUnknownEntity()
        Dim open, close As Date
        ' For an entity without days, the ByRef dates stay at Date.MinValue and no exception is
        ' thrown.
        MXDayService.GetForCalendarDay(11999, #3/10/2026#, open, close)
        Assert.Equal(Date.MinValue, open)
        Assert.Empty(IoC.Resolve(Of IMxDayService)().GetMXDayListByEntityDateRange(11999, #3/9/2026#, #3/10/2026#))
    End Sub

    <Fact>
    Public Sub EndOfDayMarkerIsInjectedThenMovedAndTheDayCloseValidated()
        Sql(TradingDays & "DELETE FROM MXDayShiftMarker WHERE EntityID = 11001")
        ' One row is written: an end-of-day marker at 23:30 on 10 March, stored with marker type 0
        ' as the next query expects.
        Assert.Equal(1, MXDayService.InsertEndOfDayMarker(11001, #3/10/2026 11:30:00 PM#))
        ' Exactly one such row exists because the delete above cleared the entity's markers.
        Dim id = CLng(Sql("SELECT MXDayShiftMarkerID FROM MXDayShiftMarker WHERE EntityID = 11001 AND MarkerType = 0"))
        ' The marker keeps the same id and type but gets a new description and a time moved to
        ' 00:30 on 11 March, still for calendar day 10 March.
        Dim marker As New MxDayShiftMarker(id, 0, 11001, "Moved close", #3/11/2026 12:30:00 AM#, #3/10/2026#, "Web", 0)
        Assert.Equal(1, MXDayService.UpdateMarkers(marker))
        Assert.Equal("Moved close 2026-03-11 00:30", Sql("SELECT CONCAT(Description, ' ', DATE_FORMAT(MarkerDateTime, '%Y-%m-%d %H:%i')) FROM MXDayShiftMarker WHERE MXDayShiftMarkerID = " & id))
        ' Single throws unless exactly the 9 March day is in range, and that day is what the close
        ' check is given.
        Dim day = IoC.Resolve(Of IMxDayService)().GetMXDayListByEntityDateRange(11001, #3/9/2026#, #3/9/2026#).Single()
        Assert.True(MXDayService.ValidateDayClose(11001, #3/9/2026#, day))
    End Sub

    <Fact>
    Public Sub DayCloseWithoutABusinessDayIsRefused()
        ' 8 March has no seeded trading day and no day object is passed; any exception type
        ' satisfies ThrowsAny.
        Assert.ThrowsAny(Of Exception)(Function() MXDayService.ValidateDayClose(11001, #3/8/2026#, Nothing))
    End Sub

    <Fact>
    Public Sub DayRuleIsSetThenReadForItsEntity()
        ' An existing rule row for 11002 makes SetRule overwrite it: the read below must show the
        ' new values, e.g. DaysInAdvance 3 instead of the seeded 1.
        Sql("DELETE FROM MXDayRules WHERE EntityID = 11002; INSERT INTO MXDayRules (EntityID, Type, ShiftNames, DaysInAdvance) VALUES (11002, 1, 'Day', 1)")
        ' By the asserts below, the positional 3, 2 and 4 land in DaysInAdvance, MaxShiftsPerDay
        ' and PriorDaysToFix.
        Dim rule As New MxDayRule(0, 11002, MxDayRule.RuleType.AutoDay, #1/1/2026 6:00:00 AM#, #1/2/2026 5:59:00 AM#, MxDayRule.ContinuousType.True, 3, 2,
                                  MxDayRule.CalendarDayRuleType.CalendarDayDeterminedByStartTime, "AM,PM", 1, True, 4, 0)
        Assert.Equal(1, MXDayRulesService.SetRule(rule))
        Dim stored = IoC.Resolve(Of IMxDayRulesService)().GetRuleByEntityID(11002)
        Assert.False(stored.IsNew)
        Assert.Equal({"AutoDay", "AM,PM", "3", "2", "4", "CalendarDayDeterminedByStartTime"},
                     {stored.Type.ToString(), stored.ShiftNames, CStr(stored.DaysInAdvance), CStr(stored.MaxShiftsPerDay), CStr(stored.PriorDaysToFix), stored.CalendarDayRule.ToString()})
    End Sub

    <Fact>
    Public Sub EntityWithoutARuleGetsTheDefaultDailyRule()
        Sql("DELETE FROM MXDayRules WHERE EntityID = 11003")
        ' With no stored row, the result is a rule flagged IsNew with the Daily type.
        Dim rule = IoC.Resolve(Of IMxDayRulesService)().GetRuleByEntityID(11003)
        Assert.True(rule.IsNew)
        Assert.Equal(MxDayRule.RuleType.Daily, rule.Type)
    End Sub

    <Fact>
    Public Sub PosDayAndMarkersRebuildTheLabourDayIntoAmAndPmShifts()
        ' Child shift rows are removed through their day join before the days themselves.
        Sql("DELETE FROM POSDay WHERE EntityID = 11004; DELETE FROM POSShift WHERE EntityID = 11004; DELETE s FROM LabourShift s JOIN LabourDay d ON d.LabourDayID = s.LabourDayID WHERE d.EntityID = 11004; DELETE FROM LabourDay WHERE EntityID = 11004")
        ' The business day runs from 06:00 on 9 March to 06:00 on 10 March under POS day id
        ' 110041, which the next line uses to look it up.
        Assert.True(POSDayService.InsertBusinessDay("IPOS", 11004, #3/9/2026 6:00:00 AM#, #3/10/2026 6:00:00 AM#, #3/9/2026#, 110041) > 0)
        Assert.Equal(#3/9/2026 6:00:00 AM#, POSDayService.GetOpenDateFromCurrentDay(11004, 110041))
        ' Two day markers mark the opens of POS days 110041 and 110042, bounding the labour day.
        POSShiftService.InsertDayMarker("IPOS", 11004, 1, 0, "", #3/9/2026 6:00:00 AM#, #3/9/2026 6:00:00 AM#, 110041, 0)
        POSShiftService.InsertDayMarker("IPOS", 11004, 1, 0, "", #3/10/2026 6:00:00 AM#, #3/10/2026 6:00:00 AM#, 110042, 0)
        ' A shift marker at 14:00 inside day 110041 gives the split point.
        Assert.True(POSShiftService.InsertShiftMarker("IPOS", 11004, 1, 7, "Ann", #3/9/2026 2:00:00 PM#, #3/9/2026 2:00:00 PM#, 110041, 1) > 0)
        ' Rebuilding for 14:00 yields AM 06:00-14:00 and PM 14:00-06:00 next day for the labour
        ' day starting 9 March, as the query below checks.
        POSShiftService.MaintainLabourDay(11004, #3/9/2026 2:00:00 PM#)
        Assert.Equal("AM 03-09 06:00-03-09 14:00;PM 03-09 14:00-03-10 06:00", Sql("SELECT GROUP_CONCAT(CONCAT(s.Description, ' ', DATE_FORMAT(s.StartTime, '%m-%d %H:%i'), '-', DATE_FORMAT(s.EndTime, '%m-%d %H:%i')) ORDER BY s.StartTime SEPARATOR ';') " &
            "FROM LabourShift s JOIN LabourDay d ON d.LabourDayID = s.LabourDayID WHERE d.EntityID = 11004 AND d.StartTime = '2026-03-09 06:00'"))
    End Sub

    <Fact>
    Public Sub UnknownPosDayHasNoOpenDate()
        ' An unknown entity and POS day give Date.MinValue instead of an exception.
        Assert.Equal(Date.MinValue, POSDayService.GetOpenDateFromCurrentDay(11999, 110049))
    End Sub

    <Fact>
    Public Sub CashierShiftOpensIsListedOpenThenCloses()
        Sql("DELETE FROM MXShift WHERE EntityID = 11005")
        ' Returns the new MXShift id, which is positive on success.
        Dim id = DayShiftMarkerService.OpenCashierShift(11005, 7, "Ann", 2, #3/9/2026 8:00:00 AM#, 1, "Shift 1", "", "POS", #3/9/2026#, True)
        Assert.True(id > 0)
        Dim shifts = IoC.Resolve(Of IDayShiftMarkerService)()
        ' The open shift is listed for business day 9 March within the 9-10 March window.
        Assert.Equal({id}, shifts.ListOpenCashierShifts(11005, #3/9/2026#, #3/9/2026#, #3/10/2026#).Select(Function(s) s.MXShiftID))
        ' Closing with the same entity and the same leading arguments as the open returns the id
        ' of the shift it closed.
        Assert.Equal(id, DayShiftMarkerService.CloseCashierShift(11005, 7, "Ann", 2, #3/9/2026 4:00:00 PM#))
        Assert.Empty(shifts.ListOpenCashierShifts(11005, #3/9/2026#, #3/9/2026#, #3/10/2026#))
    End Sub

    <Fact>
    Public Sub SameCashierShiftIsNotOpenedTwice()
        Sql("DELETE FROM MXShift WHERE EntityID = 11006")
        Assert.True(DayShiftMarkerService.OpenCashierShift(11006, 7, "Ann", 2, #3/9/2026 8:00:00 AM#, 1, "Shift 1", "", "POS", #3/9/2026#, True) > 0)
        ' A second open with identical arguments returns 0 and writes nothing, so the count stays
        ' 1.
        Assert.Equal(0L, DayShiftMarkerService.OpenCashierShift(11006, 7, "Ann", 2, #3/9/2026 8:00:00 AM#, 1, "Shift 1", "", "POS", #3/9/2026#, True))
        Assert.Equal(1L, CLng(Sql("SELECT COUNT(*) FROM MXShift WHERE EntityID = 11006")))
    End Sub

    <Fact>
    Public Sub DaysAndShiftsAreRebuiltFromTheDayAndShiftMarkers()
        ' The rule names two shifts, AM and PM. Type 0 markers close at 06:00 on 9, 10 and 11
        ' March, and one type 1 marker sits at 14:00 on 9 March.
        Sql("DELETE FROM MXDayRules WHERE EntityID = 11007; DELETE FROM MXDayShiftMarker WHERE EntityID = 11007; DELETE s FROM MXDayShift s JOIN MXDay d ON d.MXDayID = s.MXDayID WHERE d.EntityID = 11007; DELETE FROM MXDay WHERE EntityID = 11007;" &
            "INSERT INTO MXDayRules (EntityID, Type, CalendarDayRule, ShiftNames, MaxShiftsPerDay, MarkerType) VALUES (11007, 1, 4, 'AM,PM', 2, 0);" &
            "INSERT INTO MXDayShiftMarker (MarkerType, EntityID, Description, MarkerDateTime, Source) VALUES (0, 11007, 'Close', '2026-03-09 06:00', 'POS'), (1, 11007, 'Lunch', '2026-03-09 14:00', 'POS'), " &
            "(0, 11007, 'Close', '2026-03-10 06:00', 'POS'), (0, 11007, 'Close', '2026-03-11 06:00', 'POS')")
        ' The rebuild spans 9 March to noon on 11 March, after the last close marker.
        DayShiftMarkerService.RebuildDaysAndShiftsForEntity(11007, #3/9/2026#, #3/11/2026 12:00:00 PM#)
        ' The 9 March day runs from its 06:00 close marker to the next one at 06:00 on the 10th.
        Assert.Equal("2026-03-09 06:00 2026-03-10 06:00", Sql("SELECT CONCAT(DATE_FORMAT(DayOpen, '%Y-%m-%d %H:%i'), ' ', DATE_FORMAT(DayClose, '%Y-%m-%d %H:%i')) FROM MXDay WHERE EntityID = 11007 AND CalendarDay = '2026-03-09'"))
        ' The 14:00 marker splits that day into shift 1, 06:00-14:00, and shift 2, 14:00-06:00.
        Assert.Equal("1 06:00-14:00;2 14:00-06:00", Sql("SELECT GROUP_CONCAT(CONCAT(s.ShiftNumber, ' ', DATE_FORMAT(s.ShiftOpen, '%H:%i'), '-', DATE_FORMAT(s.ShiftClose, '%H:%i')) ORDER BY s.ShiftNumber SEPARATOR ';') " &
            "FROM MXDayShift s JOIN MXDay d ON d.MXDayID = s.MXDayID WHERE d.EntityID = 11007 AND d.CalendarDay = '2026-03-09'"))
        ' The next day, 10 March, also opens at its 06:00 marker.
        Assert.Equal(1L, CLng(Sql("SELECT COUNT(*) FROM MXDay WHERE EntityID = 11007 AND CalendarDay = '2026-03-10' AND DayOpen = '2026-03-10 06:00'")))
    End Sub

    <Fact>
    Public Sub MissingMarkersAreAddedForEveryMissingDayBeforeTheBusinessDay()
        ' The rule asks for missing markers with PriorDaysToFix 3. Days exist for 7, 8 and 12
        ' March, leaving 9-11 March without a day.
        Sql("DELETE FROM MXDayRules WHERE EntityID = 11012; DELETE FROM MXDayShiftMarker WHERE EntityID = 11012; DELETE s FROM MXDayShift s JOIN MXDay d ON d.MXDayID = s.MXDayID WHERE d.EntityID = 11012; DELETE FROM MXDay WHERE EntityID = 11012;" &
            "INSERT INTO MXDayRules (EntityID, Type, ShiftNames, PopulateMissingMarkers, PriorDaysToFix, MarkerType, MarkerOffset) VALUES (11012, 1, 'Day', 1, 3, 0, 6);" &
            "INSERT INTO MXDay (EntityID, DayOpen, DayClose, CalendarDay, DayType) VALUES (11012, '2026-03-07 06:00', '2026-03-08 05:59:59', '2026-03-07', 0), (11012, '2026-03-08 06:00', '2026-03-09 05:59:59', '2026-03-08', 0), (11012, '2026-03-12 06:00', '2026-03-13 05:59:59', '2026-03-12', 0)")
        DayShiftMarkerService.PopulateMissingMarkers(11012, #3/12/2026#, #3/12/2026 6:00:00 AM#, MxDayRule.DayType.BusinessDay)
        ' One AutoMarker is expected for each of 9, 10 and 11 March, the three days before
        ' business day 12 March, and none for the seeded 7th and 8th.
        Assert.Equal("2026-03-09,2026-03-10,2026-03-11", Sql("SELECT GROUP_CONCAT(DATE_FORMAT(PosCalendarDay, '%Y-%m-%d') ORDER BY PosCalendarDay) FROM MXDayShiftMarker WHERE EntityID = 11012 AND Description = 'AutoMarker'"))
    End Sub

    <Fact>
    Public Sub WorkflowDayCloseAddsANextBusinessDayMarker()
        Sql("DELETE FROM MXDayRules WHERE EntityID = 11008; DELETE FROM MXDayShiftMarker WHERE EntityID = 11008; DELETE FROM MXDay WHERE EntityID = 11008;" &
            "INSERT INTO MXDay (EntityID, DayOpen, DayClose, CalendarDay, Title, DayType) VALUES (11008, '2026-03-09 06:00', '2026-03-10 05:59:59', '2026-03-09', 'Mon', 0)")
        ' The workflow returns its status as an integer, which is compared here with
        ' SuccessForward.
        Assert.Equal(CInt(ActivityCompletionStatusType.SuccessForward), DayShiftMarkerService.WorkFlowEndOfDayMarker(11008, #3/9/2026 10:00:00 PM#))
        ' Exactly one marker is written: type 4, described WorkflowDayClose, for calendar day 9
        ' March, the day whose trading hours contain 22:00.
        Assert.Equal("4 WorkflowDayClose 2026-03-09", Sql("SELECT CONCAT(MarkerType, ' ', Description, ' ', DATE_FORMAT(PosCalendarDay, '%Y-%m-%d')) FROM MXDayShiftMarker WHERE EntityID = 11008"))
    End Sub

    <Fact>
    Public Sub MarkerRequestWithoutABusinessDateIsRefused()
        Dim request As New MarkerRequestDocument()
        ' The selection names an entity but no business date.
        request.LoadXml("<request operation='GetData'><selection EntityId='11008'/></request>")
        ' Such a request comes back unsuccessful with a message instead of throwing.
        Dim response = DayShiftMarkerService.ProcessDayShiftMarkerRequest(request)
        Assert.False(response.Success)
        Assert.Equal("Error in selection arguments", response.Message)
    End Sub

    <Fact>
    Public Sub PeriodClosesForItsModuleAfterItsDependencyAndALockedMonthIsReported()
        ' Entity 11010 runs module 110001 with open day 9 March at status 1, and has a lock row
        ' for 10 February by Manager.
        Sql("DELETE FROM MXModuleDependency WHERE MxModuleID = 110001; DELETE FROM PeriodCloseMXModule WHERE EntityID = 11010; DELETE FROM EntityMxModule WHERE EntityID = 11010; DELETE FROM PeriodClose WHERE EntityID = 11010;" &
            "INSERT INTO EntityMxModule (EntityID, MxModuleID, CloseType) VALUES (11010, 110001, 1); INSERT INTO PeriodCloseMXModule (EntityID, MxModuleID, CurrentOpenDay, Status) VALUES (11010, 110001, '2026-03-09', 1);" &
            "INSERT INTO PeriodClose (EntityID, ModuleId, CalendarDay, LockedBy) VALUES (11010, 1, '2026-02-10', 'Manager')")
        ' The integers are cast to the module enum type, and one dependency row is written between
        ' 110001 and 110002.
        Assert.Equal(1, PeriodCloseService.InsertMxModuleDependency(CType(110001, MxModule.MXModuleType), CType(110002, MxModule.MXModuleType)))
        PeriodCloseService.CloseThePeriod(11010, CType(110001, MxModule.MXModuleType), #3/9/2026#)
        ' Closing 9 March for 110001 sets that day to status 0 and adds 10 March at status 1 for
        ' 110001. It also opens 9 March at status 1 for the dependent module 110002.
        Assert.Equal("110001 2026-03-09 0;110001 2026-03-10 1;110002 2026-03-09 1", Sql("SELECT GROUP_CONCAT(CONCAT(MxModuleID, ' ', DATE_FORMAT(CurrentOpenDay, '%Y-%m-%d'), ' ', Status) ORDER BY MxModuleID, CurrentOpenDay SEPARATOR ';') FROM PeriodCloseMXModule WHERE EntityID = 11010"))
        ' This instance is built directly with a new config rather than taken from the container.
        Dim periods As New PeriodCloseService(New PeriodCloseConfig())
        ' 20 February counts as locked through the 10 February row, while 20 March is still free;
        ' after 12 March is locked, 20 March counts too.
        Assert.True(periods.IsTimeInPeriodLockedOrClosed(11010, #2/20/2026 10:00:00 AM#))
        Assert.False(periods.IsTimeInPeriodLockedOrClosed(11010, #3/20/2026 10:00:00 AM#))
        ' LockPeriod returns one lock row, carrying the given LockedBy.
        Assert.Equal({"Manager"}, PeriodCloseService.LockPeriod(11010, #3/12/2026#, 1, "month end", "Manager").Select(Function(r) r.LockedBy))
        Assert.True(periods.IsTimeInPeriodLockedOrClosed(11010, #3/20/2026 10:00:00 AM#))
        ' Unlocking the same day reports True.
        Assert.True(PeriodCloseService.UnlockPeriod(11010, #3/12/2026#))
        Dim standard = ConfigurationEnum.UseStandardPeriodClose
        ' The global setting is 0, but a template value of 1 applies it to entity 11010. A 9 March
        ' trading day opening at 06:00 is also seeded.
        Sql($"DELETE FROM ConfigurationSetting WHERE ConfigurationEnum = {CInt(standard)}; DELETE FROM ConfigurationSettingValue WHERE ConfigurationSettingID = 110053; DELETE FROM ConfigurationEntityTemplate WHERE ConfigurationTemplateID = 110053;
             INSERT INTO ConfigurationSetting (ConfigurationSettingID, ConfigurationEnum, Value) VALUES (110053, {CInt(standard)}, '0'); INSERT INTO ConfigurationSettingValue (ConfigurationSettingID, ConfigurationTemplateID, Value) VALUES (110053, 110053, '1');
             INSERT INTO ConfigurationEntityTemplate (ConfigurationTemplateID, EntityID) VALUES (110053, 11010); DELETE FROM MXDay WHERE EntityID = 11010;
             INSERT INTO MXDay (EntityID, DayOpen, DayClose, CalendarDay, DayType) VALUES (11010, '2026-03-09 06:00', '2026-03-10 05:59:59', '2026-03-09', 0)")
        ' Without clearing the cache, a value read earlier could be used instead of the rows just
        ' written.
        ConfigurationService.ClearConfigurationCache(standard)
        Dim closed = IoC.Resolve(Of IPeriodCloseService)()
        ' With standard period close on, 05:00 on 9 March, before the day's 06:00 open, is closed
        ' and 07:00 is not.
        Assert.Equal({True, False}, {closed.IsTimeInPeriodClosed(11010, #3/9/2026 5:00:00 AM#), closed.IsTimeInPeriodClosed(11010, #3/9/2026 7:00:00 AM#)})
    End Sub

    <Fact>
    Public Sub PeriodWithoutAnOpenDayCannotBeClosed()
        Sql("DELETE FROM PeriodCloseMXModule WHERE EntityID = 11011")
        ' With no PeriodCloseMXModule row there is no open day, and CloseThePeriod raises
        ' MxPeriodCloseException.
        Assert.Throws(Of MxPeriodCloseException)(Sub() PeriodCloseService.CloseThePeriod(11011, CType(110001, MxModule.MXModuleType), #3/9/2026#))
    End Sub

    <Fact>
    Public Sub StillOpenEarlierDaysCloseWhenTheNextOpensAndADayIsSetToBeExportedAgain()
        ' Both days are still open, with DayClose at 9999-12-31, and both are flagged for accounts
        ' export.
        Sql("DELETE FROM MXDay WHERE EntityID = 34170; INSERT INTO MXDay (MXDayID, EntityID, DayOpen, DayClose, CalendarDay, AccountsExport) VALUES
             (340170, 34170, '2026-03-09 06:00', '9999-12-31 23:59:59', '2026-03-09', 1), (340171, 34170, '2026-03-10 06:00', '9999-12-31 23:59:59', '2026-03-10', 1)")
        ' Processing 10 March is expected to close the still-open 9 March day, which the checks
        ' below tell apart.
        DayShiftMarkerService.ClosePreviousDayWorkflow(34170, #3/10/2026#)
        ' A time on 9 March checks as SuccessForward, while one on the still-open 10 March gives
        ' Failure.
        Assert.Equal(ActivityCompletionStatusType.SuccessForward, CType(DayShiftMarkerService.WorkFlowEndOfDayMarkerCheck(34170, #3/9/2026 10:00:00 AM#), ActivityCompletionStatusType))
        Assert.Equal(ActivityCompletionStatusType.Failure, CType(DayShiftMarkerService.WorkFlowEndOfDayMarkerCheck(34170, #3/10/2026 10:00:00 AM#), ActivityCompletionStatusType))
        ' One row is changed, and afterwards the flags read 1 for day 340170 and 0 for day 340171,
        ' the 10 March day.
        Assert.Equal(1, MXDayService.UpdateByEntityBusinessDay(34170, #3/10/2026#))
        Assert.Equal("1 0", Sql("SELECT GROUP_CONCAT(AccountsExport ORDER BY MXDayID SEPARATOR ' ') FROM MXDay WHERE EntityID = 34170"))
    End Sub

End Class
