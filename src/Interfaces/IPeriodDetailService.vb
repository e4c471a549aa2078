Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities
Imports System.Data.SqlClient

Namespace Interfaces
    ''' <summary>
    ''' Declares fiscal-calendar lookups: period, week, month-to-date and previous-period
    ''' boundaries, worked out from a date, a fiscal year with a period or month number, or an
    ''' entity's trading time. Results come in several shapes: MxPeriod, Period, PeriodDetail,
    ''' DateRange, PeriodList, MxDay, or ByRef start and end dates. Fiscal years are passed as
    ''' strings throughout.
    ''' </summary>
    Public Interface IPeriodDetailService
        Function GetMTDStartDate(fiscalYear As String, periodNumber As Integer) As Date
        Function GetMTDStartDate(businessDate As Date) As Date
        Function GetPeriodByCalendarDay(givenDate As Date) As MxPeriod
        Function GetForDate(givenDate As DateTime) As Period
        Function GetBeginningOfWeek(givenDate As Date) As Date
        Function GetEndOfWeek(givenDate As Date) As Date
        Function GetStartOfPeriod(storeDate As Date) As Date
        ''' <summary>
        ''' A Sub that returns the fiscal year's bounds only through its two ByRef date arguments.
        ''' </summary>
        Sub GetMinMaxDateByFiscalYear(fiscalYear As String, ByRef StartDate As Date, ByRef EndDate As Date)
        ''' <summary>
        ''' Returns the period's bounds through ByRef dates. The Function overload of the same name
        ''' returns them as one DateRange instead.
        ''' </summary>
        Sub GetStartEndByFiscalYearPeriodNo(fiscalYear As String, periodNo As Integer, ByRef startDate As Date, ByRef endDate As Date)
        Function GetPreviousPeriodByDate(givenDate As Date) As DateRange
        Function GetPeriodsByFiscalYear(fiscalYear As String) As PeriodList
        ''' <summary>
        ''' This can share its name with the Sub above because the parameter lists differ: that one
        ''' has two extra ByRef dates.
        ''' </summary>
        Function GetStartEndByFiscalYearPeriodNo(fiscalYear As String, periodNo As Integer) As DateRange
        Function GetPreviousMonthEndTradingTime(entityId As Long, tradingTime As Date) As MxDay
        Function GetPreviousPeriodEndTradingTime(entityId As Long, tradingTime As Date) As MxDay
        Function GetSamePeriodOfPreviousYear(fiscalYear As String, periodNo As Integer) As Period
        Function StartDateEndDataByFiscalYearMonthNo(fiscalYear As String, monthNo As Integer) As DateRange
        ''' <summary>
        ''' The month is given by name as a String, together with how many months to span.
        ''' </summary>
        Function GetStartEndDateForPreviousMonths(fiscalYear As String, monthName As String, numberOfMonths As Integer) As DateRange
        Function GetPeriodsByFiscalYearAndMonth(fiscalYear As String, monthNo As Integer) As PeriodList
        ''' <summary>
        ''' The parameter is bracketed as [date] because Date is a VB keyword. The SqlTransaction is
        ''' optional.
        ''' </summary>
        Function GetPeriodDetailByCalendarDate(entityID As Long, [date] As Date, Optional transaction As SqlTransaction = Nothing) As PeriodDetail
        Function GetPeriodByCalendarDate(calendarDate As Date) As PeriodDetail
        Function GetPeriodForDate(givenDate As DateTime, Optional SqlTransaction As System.Data.SqlClient.SqlTransaction = Nothing) As MxPeriod
    End Interface
End Namespace
