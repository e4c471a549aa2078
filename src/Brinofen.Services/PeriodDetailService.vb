Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports RENVATEC.Utilities

''' <summary>
''' The fiscal calendar: a fiscal year holds numbered periods (weeks, the PeriodDetail rows),
''' grouped by MonthNo into months.
''' </summary>
Public Class PeriodDetailService

    ''' <summary>Each date's period row is read once and kept in ServiceCache by date.</summary>
    Private Shared Function GetForDate(ByVal givenDate As DateTime, ByVal transaction As SqlTransaction) As Period
        ' Dropping the time part makes every time of day share one cache key and one query
        ' argument.
        Dim day As Date = givenDate.Date
        ' The date-to-dataset dictionary is shared through ServiceCache. When it is missing, an
        ' empty one is created and registered, so the first call after the cache is cleared starts
        ' it again.
        Dim periods As IDictionary(Of Date, DataSet) = ServiceCache.GetPeriodsByDate()
        If periods Is Nothing Then
            periods = New Dictionary(Of Date, DataSet)
            ServiceCache.InsertPeriodsByDate(periods)
        End If
        Dim ds As DataSet = Nothing
        ' The shared dictionary is locked for each read and write, because callers on other
        ' threads use the same instance.
        SyncLock periods
            periods.TryGetValue(day, ds)
        End SyncLock
        ' On a miss the query runs outside the lock, and whatever dataset it returns is stored. A
        ' dataset with no rows is kept too, so later calls for a date outside the calendar return
        ' Nothing without querying again.
        If ds Is Nothing Then
            ds = PeriodData.qryRENVATECPeriodDetail_GetByDate(day, "table0", Nothing, transaction)
            SyncLock periods
                periods(day) = ds
            End SyncLock
        End If
        ' A new reader is built over the cached dataset on each call, so every caller gets its own
        ' Period built from the first row. Any further rows are ignored.
        Using reader As IDataReader = ds.CreateDataReader()
            If Not reader.Read() Then Return Nothing
            Return New Period(reader, True)
        End Using
    End Function

    ''' <summary>The period (week) that the date falls in; Nothing outside the calendar.</summary>
    Public Shared Function GetForDate(ByVal givenDate As DateTime) As Period
        ' Runs the cached lookup with no transaction.
        Return GetForDate(givenDate, Nothing)
    End Function

    ''' <summary>
    ''' Wraps the Period in an MxPeriod. A date outside the calendar gives Nothing rather than an
    ''' empty MxPeriod.
    ''' </summary>
    Public Shared Function GetPeriodForDate_MXPeriod(ByVal givenDate As DateTime, ByVal transaction As SqlTransaction) As MxPeriod
        Dim period As Period = GetForDate(givenDate, transaction)
        Return If(period Is Nothing, Nothing, New MxPeriod(period))
    End Function

    ''' <summary>
    ''' Gives the same result as GetWeekByCalendarDay. PeriodDayService uses this one for its Week
    ''' period type.
    ''' </summary>
    Public Shared Function GetPeriodByCalendarDay(ByVal givenDate As Date) As MxPeriod
        Return GetPeriodForDate_MXPeriod(givenDate, Nothing)
    End Function

    Public Shared Function GetWeekByCalendarDay(ByVal givenDate As Date) As MxPeriod
        Return GetPeriodForDate_MXPeriod(givenDate, Nothing)
    End Function

    ''' <summary>The first day of the week holding the date; the Monday of its week outside the calendar.</summary>
    Public Shared Function GetBeginningOfWeek(ByVal givenDate As Date) As Date
        ' Outside the calendar this falls back to the ISO-style week. For example, a Thursday maps
        ' to the Monday three days earlier.
        Dim period As Period = GetForDate(givenDate)
        Return If(period Is Nothing, Monday(givenDate), period.iPeriodBegin_dt.Date)
    End Function

    ''' <summary>
    ''' The fallback ends on Monday plus 6 days, which is the Sunday of that week, so it pairs with
    ''' GetBeginningOfWeek.
    ''' </summary>
    Public Shared Function GetEndOfWeek(ByVal givenDate As Date) As Date
        Dim period As Period = GetForDate(givenDate)
        Return If(period Is Nothing, Monday(givenDate).AddDays(6), period.iPeriodEnd_dt.Date)
    End Function

    ''' <summary>The first day of the month holding the date; the Monday of its week outside the calendar.</summary>
    Public Shared Function GetStartOfPeriod(ByVal storeDate As Date) As Date
        ' For a date outside the calendar, GetMTDStartDate returns DATE_NULL and the result
        ' becomes that week's Monday.
        Dim start As Date = GetMTDStartDate(storeDate)
        Return If(start = MxConstants.DATE_NULL, Monday(storeDate), start)
    End Function

    ''' <summary>The first day of the fiscal month holding the business date; DATE_NULL outside the calendar.</summary>
    Public Shared Function GetMTDStartDate(ByVal businessDate As Date) As Date
        ' Two steps: the cached period supplies the fiscal year and MonthNo, then a second query
        ' finds the earliest begin date among that month's periods.
        Dim period As Period = GetForDate(businessDate)
        If period Is Nothing Then Return MxConstants.DATE_NULL
        Return StartDateEndDataByFiscalYearMonthNo(period.sFiscalYear, period.MonthNo).Start
    End Function

    ''' <summary>
    ''' Unlike the date overload, this path is not cached; both of its lookups hit the database.
    ''' </summary>
    Public Shared Function GetMTDStartDate(ByVal fiscalYear As String, ByVal periodNumber As Integer) As Date
        Dim period As Period = GetPeriodByFiscalYearPeriodNo(fiscalYear, periodNumber)
        If period Is Nothing Then Return MxConstants.DATE_NULL
        Return StartDateEndDataByFiscalYearMonthNo(fiscalYear, period.MonthNo).Start
    End Function

    ''' <summary>The first and last day of a fiscal month; DATE_NULL both when it has no periods.</summary>
    Public Shared Function StartDateEndDataByFiscalYearMonthNo(ByVal fiscalYear As String, ByVal monthNo As Integer) As DateRange
        ' The query returns the minimum begin and maximum end over the month's periods. Only the
        ' begin column is checked for DBNull, and a null there means the month has no periods.
        Using reader As IDataReader = PeriodData.qryRENVATECPeriodDetail_GetMinMaxDateByFiscalYearMonthNo_Reader(fiscalYear, monthNo)
            If Not reader.Read() OrElse IsDBNull(reader("iPeriodBegin_dt")) Then Return New DateRange(MxConstants.DATE_NULL, MxConstants.DATE_NULL)
            Return New DateRange(CDate(reader("iPeriodBegin_dt")), CDate(reader("iPeriodEnd_dt")))
        End Using
    End Function

    ''' <summary>
    ''' Uncached. Only the first returned row is used.
    ''' </summary>
    Public Shared Function GetPeriodByFiscalYearPeriodNo(ByVal fiscalYear As String, ByVal periodNo As Integer) As Period
        Using reader As IDataReader = PeriodData.qryRENVATECPeriodDetail_GetByFiscalYearPeriodNo_Reader(fiscalYear, periodNo)
            If Not reader.Read() Then Return Nothing
            Return New Period(reader, True)
        End Using
    End Function

    ''' <summary>
    ''' The ByRef dates are left untouched when the period does not exist, so callers must
    ''' initialise them first.
    ''' </summary>
    Public Shared Sub GetStartEndByFiscalYearPeriodNo(ByVal fiscalYear As String, ByVal periodNo As Integer, ByRef startDate As Date, ByRef endDate As Date)
        Dim range As DateRange = GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo)
        If range Is Nothing Then Return
        startDate = range.Start
        endDate = range.End
    End Sub

    ''' <summary>Nothing when the fiscal year has no such period.</summary>
    Public Shared Function GetStartEndByFiscalYearPeriodNo(ByVal fiscalYear As String, ByVal periodNo As Integer) As DateRange
        ' The dates are passed as stored, with no truncation to the date part.
        Dim period As Period = GetPeriodByFiscalYearPeriodNo(fiscalYear, periodNo)
        Return If(period Is Nothing, Nothing, New DateRange(period.iPeriodBegin_dt, period.iPeriodEnd_dt))
    End Function

    Public Shared Function GetPeriodsByFiscalYear(ByVal fiscalYear As String) As PeriodList
        Using reader As IDataReader = PeriodData.qryRENVATECPeriodDetail_ListByFiscalYear_Reader(fiscalYear)
            Return New PeriodList(reader, True)
        End Using
    End Function

    ''' <summary>
    ''' The whole year is loaded and then filtered in memory. The periods keep the order of the year
    ''' list.
    ''' </summary>
    Public Shared Function GetPeriodsByFiscalYearAndMonth(ByVal fiscalYear As String, ByVal monthNo As Integer) As PeriodList
        Dim periods As New PeriodList
        periods.AddRange(GetPeriodsByFiscalYear(fiscalYear).Where(Function(p) p.MonthNo = monthNo))
        Return periods
    End Function

    ''' <summary>The first and last day of the fiscal year; left unchanged when it has no periods.</summary>
    Public Shared Sub GetMinMaxDateByFiscalYear(ByVal fiscalYear As String, ByRef startDate As Date, ByRef endDate As Date)
        Dim periods As PeriodList = GetPeriodsByFiscalYear(fiscalYear)
        If periods.Count = 0 Then Return
        ' Min and Max are taken over all periods, so the result does not depend on the order the
        ' query returns them in.
        startDate = periods.Min(Function(p) p.iPeriodBegin_dt)
        endDate = periods.Max(Function(p) p.iPeriodEnd_dt)
    End Sub

    ''' <summary>The periods that overlap the range.</summary>
    Public Shared Function GetPeriodsByDateRange(ByVal startDate As Date, ByVal endDate As Date) As PeriodList
        Using reader As IDataReader = PeriodData.qryRENVATECPeriodDetail_ListByDateRange_Reader(startDate, endDate)
            Return New PeriodList(reader, True)
        End Using
    End Function

    ''' <summary>The period with the same number in the fiscal year before.</summary>
    Public Shared Function GetSamePeriodOfPreviousYear(ByVal fiscalYear As String, ByVal periodNo As Integer) As Period
        ' The previous fiscal year is read as a Period row, and only its sFiscalYear is used. If
        ' there is no previous year, or it lacks this period number, the result is Nothing.
        Dim previousFiscalYear As String
        Using reader As IDataReader = PeriodData.qryRENVATECPeriod_GetPreviousFiscalYear_Reader(fiscalYear)
            If Not reader.Read() Then Return Nothing
            previousFiscalYear = New Period(reader, True).sFiscalYear
        End Using
        Return GetPeriodByFiscalYearPeriodNo(previousFiscalYear, periodNo)
    End Function

    ''' <summary>The entity's period detail for a calendar day, cached by entity and day.</summary>
    Public Shared Function GetPeriodDetailByCalendarDate(ByVal entityID As Long, ByVal [date] As Date, Optional ByVal transaction As SqlTransaction = Nothing) As PeriodDetail
        ' The cache is partitioned by the entity id's string form, so each entity has its own date
        ' dictionary. The query only runs on a miss.
        Return GetPeriodDetail(entityID.ToString(), [date], Function() PeriodData.qryRENVATECPeriodDetail_GetByEntityCalendarDate_Reader(entityID, [date].Date, transaction))
    End Function

    Public Shared Function GetPeriodByCalendarDate(ByVal calendarDate As Date, ByVal transaction As SqlTransaction) As PeriodDetail
        ' The empty-string partition holds the details that are not tied to any entity.
        Return GetPeriodDetail("", calendarDate, Function() PeriodData.qryRENVATECPeriodDetail_GetByCalendarDate_Reader(calendarDate.Date, transaction))
    End Function

    Private Shared Function GetPeriodDetail(ByVal extra As String, ByVal [date] As Date, ByVal read As Func(Of IDataReader)) As PeriodDetail
        Dim details As IDictionary(Of Date, PeriodDetail) = ServiceCache.GetPeriodDetailByDate(extra)
        If details Is Nothing Then
            details = New Dictionary(Of Date, PeriodDetail)
            ServiceCache.InsertPeriodDetailByDate(details, extra)
        End If
        Dim detail As PeriodDetail = Nothing
        SyncLock details
            ' Returning inside SyncLock still releases the lock.
            If details.TryGetValue([date].Date, detail) Then Return detail
        End SyncLock
        ' The read delegate runs outside the lock. When no row comes back nothing is cached, so
        ' that date is queried again on every call.
        Using reader As IDataReader = read()
            If Not reader.Read() Then Return Nothing
            detail = New PeriodDetail(reader, True)
        End Using
        SyncLock details
            details([date].Date) = detail
        End SyncLock
        Return detail
    End Function

    ''' <summary>LastXDays: the 28 days up to the entity's current trading day, which is left out unless includeToday.</summary>
    Public Shared Function GetDateRange(ByVal entityId As Long, ByVal rangeType As DateRangeType, ByVal includeToday As Boolean) As DateRangeInfo
        ' Example: if the trading day is 10 March and includeToday is False, lastDay is 9 March
        ' and the start is 27 days earlier, 10 February. That makes 28 days inclusive.
        Dim lastDay As Date = EntityService.GetEntityCurrentTradingDay(entityId).Date
        If Not includeToday Then lastDay = lastDay.AddDays(-1)
        Return New DateRangeInfo With {.StartDate = lastDay.AddDays(-27), .EndDate = lastDay}
    End Function

    Private Shared Function Monday(ByVal day As Date) As Date
        ' DayOfWeek counts Sunday as 0, and adding 6 mod 7 turns it into days since Monday. Sunday
        ' gives (0+6) mod 7 = 6 days back, Monday gives 0 and Wednesday gives 2.
        Return day.Date.AddDays(-((CInt(day.DayOfWeek) + 6) Mod 7))
    End Function

End Class
