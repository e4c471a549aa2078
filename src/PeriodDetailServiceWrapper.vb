' Implements IPeriodDetailService as the StructureMap plug-in registered under
' "IPeriodDetailService", so callers resolving that interface get this class. Most members forward
' their arguments unchanged to the member of the same name on PeriodDetailService and return its
' result. Two members query PeriodData themselves and build a DateRange from the begin and end
' columns of the first returned row. The two trading-time members first turn an entity's trading
' time into a calendar day through MXDayService, then find a period boundary from that day and map
' it back to an MxDay for the same entity.
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports StructureMap
Imports RENVATEC.Utilities
Imports System.Data
Imports System.Data.SqlClient
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' A simple class to be used as the default StructureMap proxy for IPeriodDetailService
''' </summary>
<PluggableAttribute("IPeriodDetailService")> _
Public Class PeriodDetailServiceWrapper
    Implements IPeriodDetailService


    ''' <summary>
    ''' Forwards both arguments as given; any checks on the fiscal year string or period number
    ''' happen in PeriodDetailService.
    ''' </summary>
    Public Function GetMTDStartDate(ByVal fiscalYear As String, ByVal periodNumber As Integer) As Date Implements IPeriodDetailService.GetMTDStartDate
        Return PeriodDetailService.GetMTDStartDate(fiscalYear, periodNumber)
    End Function

    Public Function GetMTDStartDate(ByVal businessDate As Date) As Date Implements IPeriodDetailService.GetMTDStartDate
        Return PeriodDetailService.GetMTDStartDate(businessDate)
    End Function

    Public Function GetPeriodByCalendarDay(ByVal givenDate As Date) As MxPeriod Implements IPeriodDetailService.GetPeriodByCalendarDay
        Return PeriodDetailService.GetPeriodByCalendarDay(givenDate)
    End Function

    Public Function GetForDate(ByVal givenDate As DateTime) As Period Implements IPeriodDetailService.GetForDate
        Return PeriodDetailService.GetForDate(givenDate)
    End Function

    Public Function GetBeginningOfWeek(ByVal givenDate As Date) As Date Implements IPeriodDetailService.GetBeginningOfWeek
        Return PeriodDetailService.GetBeginningOfWeek(givenDate)
    End Function

    Public Function GetEndOfWeek(ByVal givenDate As Date) As Date Implements IPeriodDetailService.GetEndOfWeek
        Return PeriodDetailService.GetEndOfWeek(givenDate)
    End Function

	Public Function GetStartOfPeriod(ByVal storeDate As Date) As Date Implements IPeriodDetailService.GetStartOfPeriod
		Return PeriodDetailService.GetStartOfPeriod(storeDate)
	End Function

	''' <summary>
	''' StartDate and EndDate are ByRef and passed straight on, so the values PeriodDetailService
	''' writes into them reach the caller.
	''' </summary>
	Public Sub GetMinMaxDateByFiscalYear(ByVal fiscalYear As String, ByRef StartDate As Date, ByRef EndDate As Date) Implements IPeriodDetailService.GetMinMaxDateByFiscalYear
        PeriodDetailService.GetMinMaxDateByFiscalYear(fiscalYear, StartDate, EndDate)
    End Sub

    ''' <summary>
    ''' Out-parameter form of the period range lookup; the overload below returns the same lookup as
    ''' a DateRange instead.
    ''' </summary>
    Public Sub GetStartEndByFiscalYearPeriodNo(ByVal fiscalYear As String, ByVal periodNo As Integer, ByRef startDate As Date, ByRef endDate As Date) Implements IPeriodDetailService.GetStartEndByFiscalYearPeriodNo
        PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo, startDate, endDate)
    End Sub

    Public Function GetPreviousPeriodByDate(ByVal givenDate As Date) As DateRange Implements IPeriodDetailService.GetPreviousPeriodByDate
        Dim resultSet As DataSet = Nothing

        Dim resultRow As DataRow
        Try
			' Asks for the result in a table named "tbPeriod". If the exception policy handles the
			' error without asking for a rethrow, resultSet stays Nothing and is passed to
			' GetFirstRow as is.
			resultSet = PeriodData.qryRENVATECPeriodDetail_GetPreviousPeriodByDate(givenDate, "tbPeriod", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

		' Only the first row is read, so any further rows the query returns are ignored.
		resultRow = ServicesUtility.GetFirstRow(resultSet)

        If resultRow IsNot Nothing Then
            ' Builds the range from the iPeriodBegin_dt and iPeriodEnd_dt columns of that row.
            Return New DateRange(CType(resultRow("iPeriodBegin_dt"), Date), CType(resultRow("iPeriodEnd_dt"), Date))
        End If

        ' Nothing here means no previous period row came back, and GetPreviousPeriodEndTradingTime
        ' relies on this to return Nothing too.
        Return Nothing
    End Function

	Public Function GetPeriodsByFiscalYear(ByVal fiscalYear As String) As PeriodList Implements IPeriodDetailService.GetPeriodsByFiscalYear
		Return PeriodDetailService.GetPeriodsByFiscalYear(fiscalYear)
	End Function

    Public Function GetStartEndByFiscalYearPeriodNo(ByVal fiscalYear As String, ByVal periodNo As Integer) As DateRange Implements IPeriodDetailService.GetStartEndByFiscalYearPeriodNo
        Return PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo)
    End Function

    ''' <summary>
    ''' Gets the month end trading time.
    ''' </summary>
    ''' <param name="entityId">The entity id.</param>
    ''' <param name="tradingTime">The trading time.</param>
    Public Function GetPreviousMonthEndTradingTime(ByVal entityId As Long, ByVal tradingTime As Date) As MxDay Implements IPeriodDetailService.GetPreviousMonthEndTradingTime

        Dim periodEndDay As MxDay = Nothing
        ' The trading time is first turned into the entity's calendar day, because the period
        ' lookups below work on calendar dates.
        Dim calendarDay As DateTime = MXDayService.GetCalendarDayForTradingTime(entityId, tradingTime, Nothing)

        ' DATETIME_NULL marks a trading time with no matching calendar day; in that case the
        ' method returns Nothing.
        If calendarDay <> MxConstants.DATETIME_NULL Then

            ' Finds the first day of the month-to-date range that holds the calendar day.
            Dim astartOfPeriod As DateTime = PeriodDetailService.GetMTDStartDate(calendarDay)

            If astartOfPeriod <> MxConstants.DATE_NULL Then
                ' The day before that start date is the last day of the prior range. For example,
                ' if the range starts on day 1 of a period, AddDays(-1) gives the final day of the
                ' period before it, which is then looked up as an MxDay for the same entity.
                periodEndDay = MXDayService.GetForCalendarDay_ReturnDay(entityId, astartOfPeriod.AddDays(-1), Nothing)
            End If
        End If

        Return periodEndDay

    End Function

    ''' <summary>
    ''' Gets the previous period end trading time.
    ''' </summary>
    ''' <param name="entityId">The entity id.</param>
    ''' <param name="tradingTime">The trading time.</param>
    Public Function GetPreviousPeriodEndTradingTime(ByVal entityId As Long, ByVal tradingTime As Date) As MxDay Implements IPeriodDetailService.GetPreviousPeriodEndTradingTime


        Dim periodEndDay As MxDay = Nothing

        Dim calendarDay As DateTime = MXDayService.GetCalendarDayForTradingTime(entityId, tradingTime, Nothing)


        If calendarDay <> MxConstants.DATETIME_NULL Then

            ' Uses this class's own query-based GetPreviousPeriodByDate, so the same exception
            ' policy and first-row rule apply here.
            Dim previousPeriod As DateRange = GetPreviousPeriodByDate(calendarDay)

            If previousPeriod IsNot Nothing Then

                ' Takes the end date of the previous period and looks up the entity's MxDay for
                ' it; if the previous period is not found, periodEndDay stays Nothing.
                periodEndDay = MXDayService.GetForCalendarDay_ReturnDay(entityId, previousPeriod.End, Nothing)
            End If
        End If

        Return periodEndDay
    End Function


    Public Function GetSamePeriodOfPreviousYear(ByVal fiscalYear As String, ByVal periodNo As Integer) As Period Implements IPeriodDetailService.GetSamePeriodOfPreviousYear
        Return PeriodDetailService.GetSamePeriodOfPreviousYear(fiscalYear, periodNo)
    End Function

    Public Function StartDateEndDataByFiscalYearMonthNo(ByVal fiscalYear As String, ByVal monthNo As Integer) As DateRange Implements IPeriodDetailService.StartDateEndDataByFiscalYearMonthNo
        Return PeriodDetailService.StartDateEndDataByFiscalYearMonthNo(fiscalYear, monthNo)
    End Function

    Public Function GetStartEndDateForPreviousMonths(ByVal fiscalYear As String, ByVal monthName As String, ByVal numberOfMonths As Integer) As DateRange Implements IPeriodDetailService.GetStartEndDateForPreviousMonths
        Dim resultSet As DataSet = Nothing

		Dim resultRow As DataRow
		Try
			' numberOfMonths and monthName go to the query unchanged, and the result table is
			' named "table0"; the range is read from the first row in the same way as
			' GetPreviousPeriodByDate.
			resultSet = PeriodData.qryRENVATECPeriodDetail_GetStartEndDateForPreviousMonths(fiscalYear, monthName, numberOfMonths, "table0", Nothing, Nothing, 0, False)
		Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        resultRow = ServicesUtility.GetFirstRow(resultSet)

        If resultRow IsNot Nothing Then
            Return New DateRange(CType(resultRow("iPeriodBegin_dt"), Date), CType(resultRow("iPeriodEnd_dt"), Date))
        End If
        ' Returns Nothing when the query returns no row.
        Return Nothing
    End Function

	Public Function GetPeriodsByFiscalYearAndMonth(ByVal fiscalYear As String, ByVal monthNo As Integer) As PeriodList Implements IPeriodDetailService.GetPeriodsByFiscalYearAndMonth
		Return PeriodDetailService.GetPeriodsByFiscalYearAndMonth(fiscalYear, monthNo)
	End Function

	''' <summary>
	''' The optional transaction is passed on so the lookup can run inside a caller's open
	''' SqlTransaction.
	''' </summary>
	Public Function GetPeriodDetailByCalendarDate(ByVal entityID As Long, ByVal [date] As Date, Optional ByVal transaction As SqlTransaction = Nothing) As PeriodDetail Implements IPeriodDetailService.GetPeriodDetailByCalendarDate
		Return PeriodDetailService.GetPeriodDetailByCalendarDate(entityID, [date], transaction)
	End Function

	Public Function GetPeriodByCalendarDate(ByVal calendarDate As Date) As PeriodDetail Implements IPeriodDetailService.GetPeriodByCalendarDate
		' Always passes Nothing as the transaction, so this lookup never joins a caller's
		' transaction.
		Return PeriodDetailService.GetPeriodByCalendarDate(calendarDate, Nothing)
	End Function

	Public Function GetPeriodForDate(ByVal givenDate As DateTime, Optional ByVal SqlTransaction As System.Data.SqlClient.SqlTransaction = Nothing) As MxPeriod Implements IPeriodDetailService.GetPeriodForDate
		' Calls the _MXPeriod variant of GetPeriodForDate, so that the result comes back as an
		' MxPeriod as the interface requires.
		Return PeriodDetailService.GetPeriodForDate_MXPeriod(givenDate, SqlTransaction)
	End Function

End Class
