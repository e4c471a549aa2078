Namespace Interfaces
    Public Interface ICalendarService
        ''' <summary>
        ''' Period starts come in two forms, by entity ID or by calendar ID; GetEntityCalendarID
        ''' supplies the ID the second form needs.
        ''' </summary>
        Function GetStartOfPeriodWeekByEntityID(entityID As Long, storeDate As Date) As Date
        Function GetStartOfPeriodWeek(calendarID As Integer, storeDate As Date) As Date
        Function GetStartOfPeriodMonthByEntityID(entityID As Long, storeDate As Date) As Date
        Function GetStartOfPeriodMonth(calendarID As Integer, storeDate As Date) As Date
        ''' <summary>
        ''' The period-week end exists only in the calendar-ID form.
        ''' </summary>
        Function GetEndOfPeriodWeek(calenderID As Integer, storeDate As Date) As Date
        Function GetEntityCalendarID(entityID As Long) As Integer
        ''' <summary>
        ''' fiscalYear is a String, not a number.
        ''' </summary>
        Function GetPeriodByFiscalYearPeriodNo(calendarID As Integer, fiscalYear As String, periodNo As Integer) As BusinessObjects.Period
        ''' <summary>
        ''' Takes a trading date, a prevYearsLength count and a calendar ID.
        ''' </summary>
        Function GetSameStoreSalesReportDate(tradingDate As Date, prevYearsLength As Integer, calendarID As Integer) As BusinessObjects.Reporting.SameStoreSalesReportDate
    End Interface
End Namespace
