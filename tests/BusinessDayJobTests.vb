Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Services.Interfaces

' Jobs of the business (trading) days, day rules, POS days and shifts, day and shift markers and period close (J49-J56);
' seeded ids: entities 11000-11999, others 110000-119999.
Public Class BusinessDayJobTests

    Private Const TradingDays As String = "DELETE FROM MXDay WHERE EntityID = 11001; INSERT INTO MXDay (MXDayID, EntityID, DayOpen, DayClose, CalendarDay, Title, DayType) VALUES " &
        "(110001, 11001, '2026-03-09 06:00', '2026-03-10 05:59:59', '2026-03-09', 'Mon', 0), (110002, 11001, '2026-03-10 06:00', '2026-03-11 05:59:59', '2026-03-10', 'Tue', 0), " &
        "(110003, 11001, '2026-03-11 06:00', '2026-03-12 05:59:59', '2026-03-11', 'Wed', 1);"

    <Fact>
    Public Sub TradingDayOfACalendarDayAndOfATradingTime()
        Sql(TradingDays)
        Dim open, close As Date
        MXDayService.GetForCalendarDay(11001, #3/10/2026#, open, close)
        Assert.Equal({#3/10/2026 6:00:00 AM#, #3/11/2026 5:59:59 AM#}, {open, close})
        Dim service = IoC.Resolve(Of IMxDayService)()
        Assert.Equal(#3/9/2026#, service.GetCalendarDayForTradingTime(11001, #3/10/2026 2:00:00 AM#, Nothing))
        Assert.Equal({110001L, 110002L}, service.GetMXDayListByEntityDateRange(11001, #3/9/2026#, #3/10/2026#).Select(Function(d) d.MXDayID))
    End Sub

    <Fact>
    Public Sub NoTradingDayForAnUnknownEntity()
        Dim open, close As Date
        MXDayService.GetForCalendarDay(11999, #3/10/2026#, open, close)
        Assert.Equal(Date.MinValue, open)
        Assert.Empty(IoC.Resolve(Of IMxDayService)().GetMXDayListByEntityDateRange(11999, #3/9/2026#, #3/10/2026#))
    End Sub

    <Fact>
    Public Sub EndOfDayMarkerIsInjectedThenMovedAndTheDayCloseValidated()
        Sql(TradingDays & "DELETE FROM MXDayShiftMarker WHERE EntityID = 11001")
        Assert.Equal(1, MXDayService.InsertEndOfDayMarker(11001, #3/10/2026 11:30:00 PM#))
        Dim id = CLng(Sql("SELECT MXDayShiftMarkerID FROM MXDayShiftMarker WHERE EntityID = 11001 AND MarkerType = 0"))
        Dim marker As New MxDayShiftMarker(id, 0, 11001, "Moved close", #3/11/2026 12:30:00 AM#, #3/10/2026#, "Web", 0)
        Assert.Equal(1, MXDayService.UpdateMarkers(marker))
        Assert.Equal("Moved close 2026-03-11 00:30", Sql("SELECT CONCAT(Description, ' ', DATE_FORMAT(MarkerDateTime, '%Y-%m-%d %H:%i')) FROM MXDayShiftMarker WHERE MXDayShiftMarkerID = " & id))
        Dim day = IoC.Resolve(Of IMxDayService)().GetMXDayListByEntityDateRange(11001, #3/9/2026#, #3/9/2026#).Single()
        Assert.True(MXDayService.ValidateDayClose(11001, #3/9/2026#, day))
    End Sub

    <Fact>
    Public Sub DayCloseWithoutABusinessDayIsRefused()
        Assert.ThrowsAny(Of Exception)(Function() MXDayService.ValidateDayClose(11001, #3/8/2026#, Nothing))
    End Sub

    <Fact>
    Public Sub DayRuleIsSetThenReadForItsEntity()
        Sql("DELETE FROM MXDayRules WHERE EntityID = 11002")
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
        Dim rule = IoC.Resolve(Of IMxDayRulesService)().GetRuleByEntityID(11003)
        Assert.True(rule.IsNew)
        Assert.Equal(MxDayRule.RuleType.Daily, rule.Type)
    End Sub

End Class
