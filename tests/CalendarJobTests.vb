Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Services.Interfaces
Imports RENVATEC.Utilities

' Jobs of the fiscal calendars, periods and the business calendar; seeded ids: entities 11000-11999, others 110000-119999.
' The global fiscal calendar (PeriodDetail) is seeded with fiscal years 2090 and 2091 (four weeks each) so that no other part's dates meet it.
Public Class CalendarJobTests

    ''' <summary>
    ''' Matches the CalendarID that the constructor seeds.
    ''' </summary>
    Private Const CalendarID As Integer = 110001

    ''' <summary>
    ''' xUnit builds a new instance for each test, so these rows are written again before every
    ''' test.
    ''' </summary>
    Public Sub New()
        Dim periods As New Text.StringBuilder("DELETE FROM PeriodDetail WHERE sFiscalyear IN ('2090', '2091'); INSERT INTO PeriodDetail (PeriodDetailID, sFiscalyear, PeriodNo, PeriodName, iPeriodBegin_dt, iPeriodEnd_dt, QuarterNo, MonthPeriodName, MonthPeriodNo, SequenceCode) VALUES ")
        For year As Integer = 2090 To 2091
            For week As Integer = 1 To 4
                ' Week w starts 7 × (w - 1) days after 1 January: in 2091, week 3 starts on 15
                ' January.
                Dim start As Date = New Date(year, 1, 1).AddDays(7 * (week - 1))
                ' Only the first tuple has no leading comma. The id is 110000 + (year - 2090) ×
                ' 100 + week, so 2091 week 4 is 110104, and it also serves as SequenceCode. The
                ' month is (week + 1) \ 2, which puts weeks 1–2 in month 1 and weeks 3–4 in month
                ' 2.
                periods.Append(If(year = 2090 AndAlso week = 1, "", ", ")).AppendFormat("({0}, '{1}', {2}, 'Week {2}', '{3:yyyy-MM-dd}', '{4:yyyy-MM-dd}', 1, 'Month {5}', {5}, {0})",
                    110000 + (year - 2090) * 100 + week, year, week, start, start.AddDays(6), (week + 1) \ 2)
            Next
        Next
        Sql(periods.ToString())
        ' Calendar 110001 gets two March 2090 weeks, W1 (5–11 March) and W2 (12–18 March), both in
        ' month 3.
        Sql("DELETE FROM CalendarFiscalPeriod WHERE CalendarID = 110001; DELETE FROM CalendarFiscalDay WHERE CalendarID = 110001; REPLACE INTO Calendar (CalendarID, Calendar) VALUES (110001, 'Users calendar');" &
            "INSERT INTO CalendarFiscalPeriod (CalendarID, sFiscalYear, PeriodNo, PeriodName, iPeriodBegin_dt, iPeriodEnd_dt, QuarterNo, MonthPeriodName, MonthPeriodNo, SequenceCode) VALUES " &
            "(110001, '2090', 1, 'W1', '2090-03-05', '2090-03-11', 1, 'March', 3, 110001), (110001, '2090', 2, 'W2', '2090-03-12', '2090-03-18', 1, 'March', 3, 110002)")
    End Sub

    <Fact>
    Public Sub CalendarByNameAndItsWeekAndPeriodForADate()
        ' The name is already stored by the constructor, so Calendar_Insert is expected to return
        ' its existing id.
        Assert.Equal(CalendarID, CalendarService.Calendar_Insert("Users calendar"))
        ' 15 March lies in W2, which begins on 12 March.
        Assert.Equal(#3/12/2090#, IoC.Resolve(Of ICalendarService)().GetStartOfPeriodWeek(CalendarID, #3/15/2090#))
        Assert.Equal("W2", CalendarService.GetPeriodByDate(CalendarID, #3/15/2090#).PeriodName)
        ' Month 3 begins with W1 on 5 March.
        Assert.Equal(#3/5/2090#, CalendarService.GetStartOfPeriodMonth(CalendarID, #3/15/2090#))
    End Sub

    <Fact>
    Public Sub DateOutsideTheCalendarHasNoPeriod()
        ' 25 March lies after the last seeded week, so no period is found.
        Assert.Throws(Of MxException)(Function() CalendarService.GetPeriodByDate(CalendarID, #3/25/2090#))
    End Sub

    <Fact>
    Public Sub PeriodInfoGivesThePeriodsBeforeAndTheSamePeriodOfTheYearBefore()
        ' Period 4 of 2091 is 22–28 January, in month 2.
        Dim info = PeriodService.GetPeriodInfo("2091", 4)
        Assert.Equal("2091", info.FiscalYear)
        Assert.Equal(4, info.PeriodNo)
        Assert.Equal(2, info.MonthNo)
        ' These are the end dates of period 4 and of the three periods before it.
        Assert.Equal({#1/28/2091#, #1/21/2091#, #1/14/2091#, #1/7/2091#}, {info.EndDate1, info.EndDate2, info.EndDate3, info.EndDate4})
        Assert.Equal("2090", info.PreviousFiscalYear)
        ' Period 4 of 2090 ends on 28 January 2090.
        Assert.Equal(#1/28/2090#, info.PreviousEndDate)
    End Sub

    <Fact>
    Public Sub PeriodInfoOfAnUnknownPeriodFails()
        ' Fiscal 2091 is seeded with periods 1 to 4 only.
        Assert.Throws(Of MxException)(Function() PeriodService.GetPeriodInfo("2091", 9))
    End Sub

    <Fact>
    Public Sub PeriodDetailGivesWeekAndMonthStartOfADate()
        Dim periods = IoC.Resolve(Of IPeriodDetailService)()
        ' 17 January lies in week 3, which starts on 15 January.
        Assert.Equal(#1/15/2091#, periods.GetBeginningOfWeek(#1/17/2091#))
        ' 24 January lies in week 4. Week 3 is the first week of month 2, so month to date starts
        ' on 15 January.
        Assert.Equal(#1/15/2091#, periods.GetMTDStartDate(#1/24/2091#))
        ' The period before week 3 is week 2, which ends on 14 January. Six days earlier is its
        ' start, 8 January.
        Assert.Equal(#1/8/2091#, periods.GetPreviousPeriodByDate(#1/17/2091#).End.AddDays(-6))
        Assert.NotNull(periods.GetPeriodByCalendarDate(#1/17/2091#))
        ' The range from 10 to 16 January overlaps period 2 (8–14 January) and period 3 (15–21
        ' January).
        Assert.Equal({2, 3}, PeriodDetailService.GetPeriodsByDateRange(#1/10/2091#, #1/16/2091#).Select(Function(p) p.PeriodNo))
    End Sub

    <Fact>
    Public Sub BusinessCalendarWeekGoesInWithItsDaysAndYear()
        ' Clears fiscal year 2992 and any PeriodDetail from 2992 onward, so the week inserted here
        ' is the maximum read below.
        Sql("DELETE FROM PeriodDetail WHERE sFiscalyear >= '2992'; DELETE FROM BusinessCalendarDay WHERE sFiscalYear = '2992'; DELETE FROM BusinessCalendarYear WHERE sFiscalYear = '2992'")
        BusinessCalendarService.BusinessCalendarWeek_Insert("2992", 1, #1/5/2992#, #1/11/2992#, "Week 1", 1, "January", 1, 119001)
        BusinessCalendarService.BusinessCalendarDay_Insert("2992", 1, #1/5/2992#, #1/11/2992#, "Week 1", 1, "January", 1, 119001)
        BusinessCalendarService.BusinessCalendarYear_InsertUpdate("2992", 1, #1/5/2992#, #1/11/2992#, "Week 1", 1, "January", 1, 119001)
        ' One week from 5 to 11 January is expected to give seven day rows.
        Assert.Equal(7L, CLng(Sql("SELECT COUNT(*) FROM BusinessCalendarDay WHERE sFiscalYear = '2992' AND PeriodNo = 1")))
        ' The year's end is taken from the end date of the week passed in.
        Assert.Equal("2992-01-11", CStr(Sql("SELECT DATE_FORMAT(iYearEnd_dt, '%Y-%m-%d') FROM BusinessCalendarYear WHERE sFiscalYear = '2992'")))
        Dim max = BusinessCalendarService.GetMaximumValues()
        Assert.Equal("2992", max("FiscalYear"))
        ' GetMaximumValues reports the highest fiscal year and sequence code, which are the ones
        ' just inserted.
        Assert.Equal(119001, max("SequenceCode"))
    End Sub

    <Fact>
    Public Sub SameStoreSalesDateIsFoundOnlyForADayOfTheCalendar()
        ' 6 January 2026 is the second day of period 1 of 2026, and 7 January 2025 is the second
        ' day of period 1 of 2025.
        Sql("DELETE FROM CalendarFiscalDay WHERE CalendarID = 34180; INSERT INTO CalendarFiscalDay (CalendarID, sFiscalYear, DayDate, PeriodNo) VALUES
             (34180, '2025', '2025-01-06', 1), (34180, '2025', '2025-01-07', 1), (34180, '2026', '2026-01-05', 1), (34180, '2026', '2026-01-06', 1)")
        Assert.Equal(#1/7/2025#, CalendarService.GetSameStoreSalesReportDate(#1/6/2026#, 1, 34180).PrevYearDate)
        ' 9 January 2026 is not a day of calendar 34180, so the result is Nothing.
        Assert.Null(CalendarService.GetSameStoreSalesReportDate(#1/9/2026#, 1, 34180))
    End Sub

End Class
