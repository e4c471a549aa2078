Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Reporting
Imports Brinofen.Data
Imports RENVATEC.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
''' <summary>
''' Shared-only service over the CalendarData queries. Every data call goes through the "Service
''' Policy" exception handler and rethrows only when the handler asks for it. When the handler
''' swallows an exception, the method falls through to its default: Nothing, DateTime.MinValue, 0 or
''' -1, depending on the method.
''' </summary>
Public Class CalendarService

#Region "Calendar Year and Month"

    ''' <summary>
    ''' Returns 0 in three cases: entityID is 0, no entity is found, or the entity has no calendar.
    ''' Callers cannot tell these apart and should treat 0 as "no calendar".
    ''' </summary>
    Public Shared Function GetEntityCalendarID(ByVal entityID As Long) As Integer
        If entityID = 0 Then
            Return 0
        End If
        Dim entity As Entity = EntityService.GetEntityByEntityID(entityID, True)
        If entity IsNot Nothing Then
            If entity.CalendarID.HasValue Then
                Return entity.CalendarID.Value
            End If
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Gets a 4-week period (or a 5-week period if there are 53 weeks in the fiscal year)
    ''' containing the given date.
    ''' </summary>
    ''' <param name="calendarID">calendar to get the period from</param>
    ''' <param name="givenDate">date within the needed period</param>
    ''' <returns>the period containing the given date</returns>
    ''' <remarks></remarks>
    Public Shared Function GetMonthByCalendarDay(ByVal calendarID As Integer, ByVal givenDate As DateTime) As MxPeriod
        Dim period As MxPeriod
        Dim dsResults As DataSet = Nothing
        Try
            dsResults = CalendarData.qryRENVATECCalendarFiscalPeriod_GetMinMaxDateForMonthByCalendarDay(calendarID, givenDate, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            ' If the handler does not rethrow, dsResults stays Nothing and DataSetValid decides
            ' the result.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(dsResults) Then
            period = New MxPeriod With {
                .StartDate = CDate(dsResults.Tables(0).Rows(0).Item("StartOfPeriod")),
                .EndDate = CDate(dsResults.Tables(0).Rows(0).Item("EndOfPeriod"))
            }
        Else
            period = Nothing
        End If
        Return period
    End Function

    ''' <summary>
    ''' Gets the first day of the 4-week period containing the given day.
    ''' If there is no valid period, returns the Monday of the week containing the given day.
    ''' </summary>
    ''' <param name="entityID">entity whose calendar and store tz we will use</param>
    ''' <param name="storeDate">date within the needed period</param>
    ''' <returns>first day of the month containing the given day</returns>
    ''' <remarks></remarks>
    Public Shared Function GetStartOfPeriodMonthByEntityID(ByVal entityID As Long, ByVal storeDate As DateTime) As DateTime
        ' An entity without a calendar falls back to PeriodDetailService instead of returning
        ' DateTime.MinValue.
        Dim entity As Entity = EntityService.GetEntityByEntityID(entityID, True)
        Dim calendarID As Integer? = If(entity IsNot Nothing, entity.CalendarID, Nothing)
        If calendarID.HasValue Then
            Return GetStartOfPeriodMonth(calendarID.Value, storeDate)
        Else
            Return PeriodDetailService.GetStartOfPeriod(storeDate)
        End If
    End Function

    ''' <summary>
    ''' Gets the first day of the service week containing the given day.
    ''' If there is no valid calendar, returns the Monday of the week containing the given day.
    ''' </summary>
    ''' <param name="entityID">entity whose calendar and store tz we will use</param>
    ''' <param name="storeDate">date within the needed period</param>
    ''' <returns>first day of the week containing the given day</returns>
    ''' <remarks></remarks>
    Public Shared Function GetStartOfPeriodWeekByEntityID(ByVal entityID As Long, ByVal storeDate As DateTime) As DateTime
        ' Same fallback as the month version, but for weeks, through
        ' PeriodDetailService.GetBeginningOfWeek.
        Dim entity As Entity = EntityService.GetEntityByEntityID(entityID, True)
        Dim calendarID As Integer? = If(entity IsNot Nothing, entity.CalendarID, Nothing)
        If calendarID.HasValue Then
            Return GetStartOfPeriodWeek(calendarID.Value, storeDate)
        Else
            Return PeriodDetailService.GetBeginningOfWeek(storeDate)
        End If
    End Function

    ''' <summary>
    ''' Gets the first day of the 4-week period containing the given day.
    ''' </summary>
    ''' <param name="calendarID">calendar to get the period from</param>
    ''' <param name="storeDate">date within the needed period</param>
    ''' <returns>first day of the month containing the given day</returns>
    ''' <remarks></remarks>
    Public Shared Function GetStartOfPeriodMonth(ByVal calendarID As Integer, ByVal storeDate As DateTime) As DateTime
        Dim period As MxPeriod = GetMonthByCalendarDay(calendarID, storeDate)
        If period Is Nothing Then
            ' DateTime.MinValue, not Nothing, marks "no period found". Callers must compare
            ' against DateTime.MinValue.
            Return DateTime.MinValue
        Else
            Return period.StartDate
        End If
    End Function

    ''' <summary>
    '''  Gets the last day of the 4-week period containing the given day
    ''' </summary>
    ''' <param name="calendarID">calendar to get the period from</param>
    ''' <param name="storeDate">date within the needed period</param>
    ''' <returns>last day of the month containing the given day</returns>
    ''' <remarks></remarks>
    Public Shared Function GetEndOfPeriodMonth(ByVal calendarID As Integer, ByVal storeDate As DateTime) As DateTime
        Dim period As MxPeriod = GetMonthByCalendarDay(calendarID, storeDate)
        If period Is Nothing Then
            Return DateTime.MinValue
        Else
            Return period.EndDate
        End If
    End Function


    ''' <summary>
    ''' Gets a 1-week period containing the given date.
    ''' </summary>
    ''' <param name="calendarID">calendar to get the period from</param>
    ''' <param name="givenDate">date within the needed period</param>
    ''' <returns>the period containing the given date</returns>
    ''' <remarks></remarks>
    Private Shared Function GetWeekByCalendarDay(ByVal calendarID As Integer, ByVal givenDate As DateTime) As MxPeriod
        Dim period As MxPeriod

        Dim dsResults As DataSet = Nothing
        Try
            dsResults = CalendarData.qryRENVATECCalendarFiscalPeriod_GetMinMaxDateForWeekByCalendarDay(calendarID, givenDate, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(dsResults) Then
            period = New MxPeriod With {
                .StartDate = CDate(dsResults.Tables(0).Rows(0).Item("StartOfPeriod")),
                .EndDate = CDate(dsResults.Tables(0).Rows(0).Item("EndOfPeriod"))
            }
        Else
            period = Nothing
        End If
        Return period
    End Function

    ''' <summary>
    ''' Gets the first day of the 1-week period containing the given day
    ''' </summary>
    ''' <param name="calendarID">calendar to get the period from</param>
    ''' <param name="storeDate">date within the needed period</param>
    ''' <returns>first day of the week containing the given day</returns>
    ''' <remarks></remarks>
    Public Shared Function GetStartOfPeriodWeek(ByVal calendarID As Integer, ByVal storeDate As DateTime) As DateTime
        Dim period As MxPeriod = GetWeekByCalendarDay(calendarID, storeDate)
        If period Is Nothing Then
            Return DateTime.MinValue
        Else
            Return period.StartDate
        End If
    End Function

    ''' <summary>
    ''' Gets the last day of the 1-week period containing the given day
    ''' </summary>
    ''' <param name="calendarID">calendar to get the period from</param>
    ''' <param name="storeDate">date within the needed period</param>
    ''' <returns>last day of the week containing the given day</returns>
    ''' <remarks></remarks>
    Public Shared Function GetEndOfPeriodWeek(ByVal calendarID As Integer, ByVal storeDate As DateTime) As DateTime
        Dim period As MxPeriod = GetWeekByCalendarDay(calendarID, storeDate)
        If period Is Nothing Then
            Return DateTime.MinValue
        Else
            Return period.EndDate
        End If
    End Function
#End Region

#Region "Periods - and no, they are not periodic!"

    ''' <summary>
    ''' Gets the Period for a given calendarID:date -- queries RENVATECCalendarFiscalDay
    ''' </summary>
    ''' <param name="calendarID"></param>
    ''' <param name="givenDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetForDate(ByVal calendarID As Integer, ByVal givenDate As DateTime) As Period
        Dim that As Period = Nothing
        Try
            ' Returns Nothing when no day row matches; it does not throw. This differs from
            ' GetPeriodByFiscalYearPeriodNo and GetPeriodByDate.
            Using reader As IDataReader = CalendarData.qryRENVATECCalendarFiscalDay_GetPeriodForDate_Reader(calendarID, givenDate, Nothing)
                If reader.Read() Then
                    that = New Period(reader, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return that
    End Function

    ''' <summary>
    ''' Gets a list of all fiscal periods from a calendar -- queries RENVATECCalendarFiscalYear
    ''' </summary>
    ''' <param name="calendarID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CalendarFiscalPeriod_ListAll(ByVal calendarID As Integer) As DataSet
        Dim dsResults As DataSet = Nothing
        Try
            dsResults = CalendarData.qryRENVATECCalendarFiscalPeriod_ListAll(calendarID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' Callers get Nothing, never an empty DataSet, when DataSetValid rejects the result.
        If ServicesUtility.DataSetValid(dsResults) Then
            Return dsResults
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Same as CalendarFiscalPeriod_ListAll but limited to one fiscal year. Returns Nothing when
    ''' the data set is not valid.
    ''' </summary>
    Public Shared Function CalendarFiscalPeriod_ListByFiscalYear(ByVal calendarID As Integer, ByVal fiscalYear As String) As DataSet
        Dim dsResults As DataSet = Nothing
        Try
            dsResults = CalendarData.qryRENVATECCalendarFiscalPeriod_ListByFiscalYear(calendarID, fiscalYear, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(dsResults) Then
            Return dsResults
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Gets list of all periods for a fiscal year
    ''' -- queries RENVATECCalendarFiscalYear
    ''' </summary>
    ''' <param name="calendarID">calendar to get period list from</param>
    ''' <param name="fiscalYear">get periods for this FY</param>
    ''' <returns>list of periods</returns>
    ''' <remarks></remarks>
    Public Shared Function ListPeriodsByFiscalYear(ByVal calendarID As Integer, ByVal fiscalYear As String) As PeriodList
        Dim results As PeriodList = Nothing
        Try
            ' The whole fiscal-year period list is built from one reader, which is disposed when
            ' the Using block ends.
            Using reader As IDataReader = CalendarData.qryRENVATECCalendarFiscalPeriod_ListByFiscalYear_Reader(calendarID, fiscalYear, Nothing)
                results = New PeriodList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return results
    End Function

    '''<summary >
    '''Gets the Period for a given calendarID:sFiscalYear:iPeriodNo -- queries RENVATECCalendarFiscalYear
    '''</summary >
    '''<param name = "calendarID" ></param >
    '''<param name = "fiscalYear" ></param >
    '''<param name = "periodNo" ></param >
    '''<returns > </returns >
    '''<remarks ></remarks >
    Public Shared Function GetPeriodByFiscalYearPeriodNo(ByVal calendarID As Integer, ByVal fiscalYear As String, ByVal periodNo As Integer) As Period
        Try
            Using reader As IDataReader = CalendarData.qryRENVATECCalendarFiscalPeriod_GetByFiscalYearPeriodNo_Reader(calendarID, fiscalYear, periodNo, Nothing)
                ' The reader is disposed when Return leaves the Using block. GetPeriodFromReader
                ' throws when no row is found, so the Return Nothing below is reached only if the
                ' exception policy swallows that error.
                Return GetPeriodFromReader(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return Nothing
    End Function

    '''<summary >
    '''Gets the Period for a given calendarID and Date -- queries RENVATECCalendarFiscalYear
    '''</summary >
    '''<param name = "calendarID" ></param >
    '''<param name = "givenDate" ></param >
    '''<returns > </returns >
    '''<remarks ></remarks >
    Public Shared Function GetPeriodByDate(ByVal calendarID As Integer, ByVal givenDate As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As PeriodDetail
        ' The optional transaction lets this read run inside a caller's open SqlTransaction. Pass
        ' Nothing to run it on its own.
        Try
            Using reader As IDataReader = CalendarData.qryRENVATECCalendarFiscalPeriod_GetPeriodByDate_Reader(calendarID, givenDate, transaction)
                Return GetPeriodDetailFromReader(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Throws through GetPeriodFromReader when there is no earlier period, so the first period of a
    ''' calendar has no predecessor here.
    ''' </summary>
    Public Shared Function GetPreviousPeriodByDate(ByVal calendarID As Integer, ByVal givenDate As DateTime) As Period
        Try
            Using reader As IDataReader = CalendarData.qryRENVATECCalendarFiscalPeriod_GetPreviousPeriodByDate_Reader(calendarID, givenDate, Nothing)
                Return GetPeriodFromReader(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Unlike the readers that return Nothing on an empty result, this throws an MxException when
    ''' no row exists. Callers that test for Nothing only see Nothing when the policy swallows the
    ''' exception.
    ''' </summary>
    Private Shared Function GetPeriodFromReader(ByVal reader As IDataReader) As Period
        If reader.Read() Then
            Return New Period(reader, True)
        Else
            ' Closes the reader before throwing. The caller's Using still disposes it afterwards.
            reader.Close()
            Throw New MxException("Insufficient data exists for this report")
        End If
    End Function

    Private Shared Function GetPeriodDetailFromReader(ByVal reader As IDataReader) As PeriodDetail
        If reader.Read() Then
            Return New PeriodDetail(reader)
        Else
            reader.Close()
            Throw New MxException("Insufficient data for GetPeriodDetailFromReader")
        End If
    End Function

    ''' <summary>
    ''' Get dates for a given period no of a fiscal year.
    ''' </summary>
    ''' <param name="calendarID"></param>
    ''' <param name="fiscalYear"></param>
    ''' <param name="periodNo"></param>
    ''' <returns>An array of 2 elements: the begin and end date, formatted for a select option text</returns>
    ''' <remarks></remarks>
    Public Shared Function GetByFiscalYearPeriodNo(ByVal calendarID As Integer, ByVal fiscalYear As String, ByVal periodNo As Integer) As String()
        ' dates(1) declares two elements, indexes 0 and 1. Both stay Nothing when no period is
        ' found.
        Dim dates(1) As String
        Dim periods As Period = GetPeriodByFiscalYearPeriodNo(calendarID, fiscalYear, periodNo)
        If periods IsNot Nothing Then
            ' The "MMM" month abbreviation follows the current thread culture. Select option text
            ' can therefore differ between cultures.
            dates(0) = periods.iPeriodBegin_dt.ToString("dd-MMM-yyyy")
            dates(1) = periods.iPeriodEnd_dt.ToString("dd-MMM-yyyy")
        End If
        Return dates
    End Function

    Public Shared Function GetStartEndByFiscalYearPeriodNo(ByVal calendarId As Integer, ByVal fiscalYear As String, ByVal periodNo As Integer) As DateRange
        Dim drTempRange As New DateRange
        ' GetPeriodByFiscalYearPeriodNo throws when the period does not exist, unless the
        ' exception policy swallows it.
        Dim periods = GetPeriodByFiscalYearPeriodNo(calendarId, fiscalYear, periodNo)
        drTempRange.Start = periods.iPeriodBegin_dt
        drTempRange.End = periods.iPeriodEnd_dt
        Return drTempRange
    End Function

    Public Shared Function GetStartEndByFiscalYearMonthNo(ByVal calendarId As Integer, ByVal fiscalYear As String,
                                                          ByVal monthNo As Integer) As DateRange
        'exclude weeks from the result
        Dim drTempRange As New DateRange
        ' Months from the month-dates list, matched on MonthNo. The first match is used.
        Dim period =
                PeriodListMonthsDatesInAFiscalYear(calendarId, fiscalYear).FirstOrDefault(Function(x) x.MonthNo = monthNo)
        ' No matching month returns the new, unset DateRange rather than throwing.
        If period Is Nothing Then
            Return drTempRange
        End If
        drTempRange.Start = period.iPeriodBegin_dt
        drTempRange.End = period.iPeriodEnd_dt
        Return drTempRange
    End Function

    ''' <summary>
    ''' Gets the start date of the Period for a given calendarID:Date -- queries RENVATECCalendarFiscalYear
    ''' </summary>
    ''' <param name="calendarID">calendarID:givenDate</param>
    ''' <param name="givenDate">calendarID:givenDate</param>
    ''' <returns>Start date of the Period for a given calendarID:Date</returns>
    ''' <remarks></remarks>
    Public Shared Function PreviousPeriodStartDate(ByVal calendarID As Integer, ByVal givenDate As DateTime) As String
        ' An empty string, not Nothing, is returned when there is no previous period to format.
        Dim Startdate As String = String.Empty
        Dim PeriodRange As Period = GetPreviousPeriodByDate(calendarID, givenDate)
        If PeriodRange IsNot Nothing Then
            Startdate = PeriodRange.iPeriodBegin_dt.ToString("dd-MMM-yyyy")
        End If
        Return Startdate
    End Function

    ''' <summary>
    ''' Gets list of months for a fiscal year
    ''' -- queries RENVATECCalendarFiscalMonth
    ''' </summary>
    ''' <param name="calendarID"></param>
    ''' <param name="fiscalyear"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ListMonthsInAFiscalYear(ByVal calendarID As Integer, ByVal fiscalyear As String) As DataSet
        Dim dsResults As DataSet = Nothing
        Try
            dsResults = CalendarData.qryRENVATECCalendarFiscalMonth_ListByCalendarIDFiscalYear(calendarID, fiscalyear, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(dsResults) Then
            Return dsResults
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Gets list of months for a fiscal year with date columns
    ''' </summary>
    ''' <param name="calendarID"></param>
    ''' <param name="fiscalyear"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function PeriodListMonthsDatesInAFiscalYear(ByVal calendarID As Integer,
                                                              ByVal fiscalyear As String) As PeriodList
        Dim Months As PeriodList = Nothing
        Try
            ' Builds the list from a reader over month rows with their date columns. Returns
            ' Nothing only if an exception is swallowed.
            Using reader As IDataReader = CalendarData.qryRENVATECCalendarFiscalMonthDates_ListByCalendarIDFiscalYear_Reader(
                calendarID, fiscalyear, Nothing)
                Months = New PeriodList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return Months
    End Function

    ''' <summary>
    ''' Gets a list of 3 months for a Quarter Start month and year.
    ''' - queries RENVATECCalendarFiscalPeriod
    ''' </summary>
    ''' <param name="calendarID"></param>
    ''' <param name="startDate">Start date of the month</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetQtrDatesByStartDate(ByVal calendarID As Integer, ByVal startDate As Date) As Period
        ' Reads only the first row. Returns Nothing when the quarter lookup finds none.
        Dim period As Period = Nothing

        Try
            Using reader As IDataReader = CalendarData.qryRENVATECCalendarFiscalPeriod_GetQtrDatesByStartDate_Reader(
                calendarID,
                startDate,
                Nothing)
                If reader.Read() Then
                    period = New Period(reader, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return period
    End Function

    ''' <summary>
    ''' Gets month date of a given date.
    ''' </summary>
    ''' <param name="calendarID"></param>
    ''' <param name="startDate">Start date of the period</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetMonthDatesByStartDate(ByVal calendarID As Integer, ByVal startDate As Date) As Period
        ' Reads only the first row. Returns Nothing when no month starts at the given date.
        Dim period As Period = Nothing
        Try
            Using reader As IDataReader = CalendarData.qryRENVATECCalendarFiscalPeriod_GetMonthDatesByStartDate_Reader(
                calendarID,
                startDate,
                Nothing)
                If reader.Read() Then
                    period = New Period(reader, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return period
    End Function

    ''' <summary>
    ''' Returns Nothing when the YTD start query finds no row. GetYTDStartDate turns that into
    ''' DateTime.MinValue.
    ''' </summary>
    Private Shared Function GetYTDStart(ByVal calendarID As Integer, ByVal fiscalYear As String) As Period
        Dim period As Period = Nothing

        Try
            Using reader As IDataReader = CalendarData.qryRENVATECCalendarFiscalPeriod_GetYTDStart_Reader(calendarID,
                                                                                         fiscalYear,
                                                                                         Nothing)
                If reader.Read() Then
                    period = New Period(reader, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return period
    End Function

    ''' <summary>
    ''' Gets the YTD period start date
    ''' </summary>
    ''' <param name="calendarID">calendarID</param>
    ''' <param name="fiscalYear">fiscalYear</param>
    ''' <returns>YTD start date</returns>
    ''' <remarks></remarks>
    Public Shared Function GetYTDStartDate(ByVal calendarID As Integer, ByVal fiscalYear As String) As DateTime
        Dim period As Period = GetYTDStart(calendarID, fiscalYear)
        If period Is Nothing Then
            ' DateTime.MinValue marks "no YTD start", matching the period-month and period-week
            ' getters.
            Return Date.MinValue
        Else
            Return period.iPeriodBegin_dt
        End If
    End Function

    ''' <summary>
    ''' Gets various range dates and fiscal years for a given fiscalYear-periodNo.
    ''' </summary>
    ''' <param name="calendarID">calendarID</param>
    ''' <param name="fiscalYear">fiscalYear</param>
    ''' <param name="periodNo">periodNo</param>
    ''' <returns>start, end and corresponding years dates for a given fiscalYear-periodNo.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetPeriodInfo(ByVal calendarID As Integer, ByVal fiscalYear As String, ByVal periodNo As Integer) As PeriodService.PeriodInfo
        Dim info As PeriodService.PeriodInfo
        info = New PeriodService.PeriodInfo

        Try
            ' Any MxException thrown inside this Try, including those from the helpers, goes
            ' through the "Service Policy" handler like database errors.
            Dim givenPeriod As Period = GetPeriodByFiscalYearPeriodNo(calendarID, fiscalYear, periodNo)
            If givenPeriod Is Nothing Then
                Throw New MxException("Insufficient data exists for this report")
            Else


                info.FiscalYear = givenPeriod.sFiscalYear
                info.PeriodNo = givenPeriod.PeriodNo
                info.MonthNo = givenPeriod.MonthNo

                'parse the end date from the passed fiscal year period
                info.EndDate1 = givenPeriod.iPeriodEnd_dt
                'Load the EndDate2,EndDate3,EndDate4 for begining of the fiscal year.
                info.EndDate2 = PrevPeriodEndDate(calendarID, info.EndDate1)
                info.EndDate3 = PrevPeriodEndDate(calendarID, info.EndDate2)
                info.EndDate4 = PrevPeriodEndDate(calendarID, info.EndDate3)

                'get prev fiscal year; convert to string of format

                '3037: correct YoY ranges when a corresponding FY does not exist

                'note that the information contained in what follows is quite inconsistent
                'with what is returned by GetQtrDatesByFiscalYearMonthNo (module GetSurveyData).
                'This module converts the fiscal year to a string but the other one is
                'still using integers.
                info.PreviousFiscalYear = GetPreviousFiscalYear(calendarID, info.FiscalYear)

                ' Tries the same period number in the previous fiscal year first, then counts down
                ' one at a time, for at most 5 tries (periodNo down to periodNo - 4). The first
                ' match wins. For example, period 53 with no period 53 in the prior year falls
                ' back to period 52. Nothing keeps periodNo - i above zero, so a small periodNo
                ' can be sent to the query as 0 or a negative number.
                Dim i As Integer = 0
                info.PreviousEndDate = DateTime.MinValue
                While info.PreviousEndDate = DateTime.MinValue AndAlso i < 5
                    'previously this was getting the PeriodStartDate and seemingly
                    'passing in the length of quarters since the year start... Not sure
                    'why.
                    info.PreviousEndDate = GetFirstCorrespondingWeekEnding(
                        calendarID, info.PreviousFiscalYear, periodNo - i)
                    i += 1
                End While

                ' Still MinValue after all five tries means none of the candidate period numbers
                ' exist in the previous fiscal year.
                If info.PreviousEndDate = DateTime.MinValue Then
                    Throw New MxException("There are no corresponding periods set up for the previous fiscal year.")
                End If
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' If the handler swallows an exception, info comes back only partly filled. Fields set
        ' before the failure keep their values.
        Return info
    End Function

    ''' <summary>
    ''' Turns a missing previous period into an MxException instead of DateTime.MinValue.
    ''' </summary>
    Private Shared Function PrevPeriodEndDate(ByVal calendarID As Integer, ByVal givenDate As DateTime) As DateTime
        Dim period As Period = GetPreviousPeriodByDate(calendarID, givenDate)
        If period Is Nothing Then
            Throw New MxException("Insufficient data exists for this report")
        Else
            Return period.iPeriodEnd_dt
        End If
    End Function

    ''' <summary>
    ''' Get the previous fiscal year for a given (calendarID, fiscalYear).
    ''' </summary>
    ''' <param name="calendarID"></param>
    ''' <param name="fiscalYear">A given fiscal year</param>
    ''' <returns>Previous fiscal year for a given (calendarID, fiscalYear)</returns>
    ''' <remarks></remarks>
    Private Shared Function qryRENVATECCalendarFiscalYear_GetPreviousFiscalYear(ByVal calendarID As Integer, ByVal fiscalYear As String) As Period
        Dim previousFiscalYear As Period = Nothing

        Try
            Using reader As IDataReader = CalendarData.qryRENVATECCalendarFiscalYear_GetPreviousFiscalYear_Reader(
                calendarID,
                fiscalYear,
                Nothing)
                If reader.Read() Then
                    previousFiscalYear = New Period(reader, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return previousFiscalYear
    End Function

    ''' <summary>
    ''' Converts the Period row of the previous fiscal year into its sFiscalYear string. Throws when
    ''' there is none.
    ''' </summary>
    Private Shared Function GetPreviousFiscalYear(ByVal calendarID As Integer, ByVal fiscalYear As String) As String
        Dim prevFY As Period = qryRENVATECCalendarFiscalYear_GetPreviousFiscalYear(calendarID, fiscalYear)
        If prevFY Is Nothing Then
            Throw New MxException("Insufficient data exists for this report")
        Else
            Return prevFY.sFiscalYear
        End If
    End Function

    ''' <summary>
    ''' Returns the first end date for a given fiscal year and period number.
    ''' </summary>
    ''' <param name="calendarID">calendarID</param>
    ''' <param name="fiscalYear">given fiscal year</param>
    ''' <param name="periodNo">given period number</param>
    ''' <returns>first end date for a given fiscal year and period number.</returns>
    ''' <remarks></remarks>
    Private Shared Function GetFirstCorrespondingWeekEnding(ByVal calendarID As Integer, ByVal fiscalYear As String,
                                                            ByVal periodNo As Integer) As DateTime
        'To support QTD/YTD Day Part reports
        Dim period As Period = GetPeriodByFiscalYearPeriodNo(calendarID, fiscalYear, periodNo)
        If period Is Nothing Then
            Return DateTime.MinValue
        Else
            Return period.iPeriodEnd_dt
        End If
    End Function

    ''' <summary>
    ''' Returns different end dates for a given fiscal year and period number.
    ''' </summary>
    ''' <param name="calendarID">calendarID</param>
    ''' <param name="fiscalYear">given fiscal year</param>
    ''' <param name="periodNo">given period number</param>
    ''' <returns>different end dates for a given fiscal year and period number.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetEndDateInfo(ByVal calendarID As Integer, ByVal fiscalYear As String,
                                          ByVal periodNo As Integer) As PeriodService.EndDateInfo
        ' Collects current-month, prior-year-month and both YTD start dates. Each lookup depends
        ' on the one before it, and any missing row throws the same MxException.
        Dim endInfo As PeriodService.EndDateInfo
        endInfo = New PeriodService.EndDateInfo

        Try
            Dim givenPeriod As Period = GetPeriodByFiscalYearPeriodNo(calendarID, fiscalYear, periodNo)
            If givenPeriod Is Nothing Then
                Throw New MxException("Insufficient data exists for this report")
            Else
                'get start and end dates for the month of the given fiscal year and period
                'Using GetMonthDatesByFiscalYearMonth:(calendarId, fiscalYear, monthNo)
                Dim monthDetail As Period = GetMonthDatesByFiscalYearMonthNo(calendarID, fiscalYear, givenPeriod.MonthNo)
                If monthDetail Is Nothing Then
                    Throw New MxException("Insufficient data exists for this report")
                Else

                    endInfo.StartDate = monthDetail.iPeriodBegin_dt
                    endInfo.EndDate = monthDetail.iPeriodEnd_dt

                    'parse the first period of the given fiscal year
                    Dim fyPeriod As Period = GetPeriodByFiscalYearPeriodNo(calendarID, fiscalYear, 1)
                    If fyPeriod Is Nothing Then
                        Throw New MxException("Insufficient data exists for this report")
                    Else
                        endInfo.YTDStartDate = fyPeriod.iPeriodBegin_dt

                        'get start and end dates for the month of the previous year and given month
                        Dim prevFY As String = GetPreviousFiscalYear(calendarID, fiscalYear)

                        ' The prior-year month is found by the given period's MonthNo within
                        ' prevFY. If that month number does not exist there, this throws rather
                        ' than picking a nearby month.
                        Dim PrevMonthDates As Period = GetMonthDatesByFiscalYearMonthNo(
                            calendarID, prevFY, givenPeriod.MonthNo)
                        If PrevMonthDates Is Nothing Then
                            Throw New MxException("Insufficient data exists for this report")
                        Else
                            endInfo.PrevStartDate = PrevMonthDates.iPeriodBegin_dt
                            endInfo.PrevEndDate = PrevMonthDates.iPeriodEnd_dt

                            'parse the first period of the previous year
                            Dim prevFyPeriod As Period = GetPeriodByFiscalYearPeriodNo(calendarID, prevFY, 1)
                            If prevFyPeriod Is Nothing Then
                                Throw New MxException("Insufficient data exists for this report")
                            Else
                                endInfo.YTDPrevStartDate = prevFyPeriod.iPeriodBegin_dt
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' As with GetPeriodInfo, a swallowed exception returns an endInfo filled only up to the
        ' step that failed.
        Return endInfo
    End Function

    Public Shared Function GetMonthDatesByFiscalYearMonthNo(ByVal calendarID As Integer, ByVal fiscalYear As String,
                                                            ByVal monthNo As Integer) As Period
        ' Returns Nothing rather than throwing when the month does not exist. GetEndDateInfo turns
        ' that Nothing into an MxException.
        Dim period As Period = Nothing

        Try
            Using reader As IDataReader = CalendarData.qryRENVATECCalendarFiscalPeriod_GetMonthDatesByFiscalYearMonthNo_Reader(
                calendarID,
                fiscalYear,
                monthNo,
                Nothing)
                If reader.Read() Then
                    period = New Period(reader, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return period
    End Function

    ''' <summary>
    ''' Retrieves period for a given calendarid, startdate, and frequency
    ''' </summary>
    ''' <param name="calendarID"></param>
    ''' <param name="calendarDate"></param>
    ''' <param name="periodType"></param>
    ''' <returns>the period as a dataset</returns>
    ''' <remarks></remarks>
    Public Shared Function GetPeriodByCalendarIDFrequency(ByVal calendarID As Integer, ByVal calendarDate As DateTime,
                                                          ByVal periodType As String) As DataSet
        ' periodType is passed through unchanged to the query as the frequency. The valid values
        ' are decided there.
        Dim dsResults As DataSet = Nothing
        Try
            dsResults = CalendarData.qryRENVATECPeriod_GetPeriodByCalendarIDFrequency(calendarID, calendarDate, periodType, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(dsResults) Then
            Return dsResults
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region "Calendar Insert"

    ''' <summary>
    ''' Returns the query's scalar result. If the policy swallows an exception, it returns 0, the
    ''' Integer default.
    ''' </summary>
    Public Shared Function Calendar_Insert(ByVal calendar As String) As Integer
        Dim miReturnValue As Integer

        Try
            miReturnValue = CalendarData.qryRENVATECCalendar_Insert_Scalar(calendar, Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return miReturnValue
    End Function

    Public Shared Function CalendarYear_InsertUpdate(ByVal calendarID As Integer, ByVal fiscalYear As String) As Integer
        ' -1 is returned when the handler swallows an exception, so it signals a failed call.
        Dim miReturnValue As Integer = -1

        Try
            miReturnValue = CalendarData.qryRENVATECCalendarFiscalYear_InsertUpdate(calendarID, fiscalYear, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return miReturnValue
    End Function

    Public Shared Function CalendarMonth_Insert(ByVal calendarId As Integer, ByVal sFiscalYear As String,
                                                ByVal monthNo As Integer, ByVal monthName As String) As Integer
        ' -1 signals a swallowed failure, as in CalendarYear_InsertUpdate.
        Dim miReturnValue As Integer = -1

        Try
            miReturnValue = CalendarData.qryRENVATECCalendarFiscalMonth_Insert(calendarId, sFiscalYear, monthNo, monthName, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return miReturnValue
    End Function

    Public Shared Function CalendarPeriod_Insert(ByVal calendarID As Integer, ByVal fiscalYear As String,
        ByVal weekPeriodNo As Integer, ByVal weekStartDate As Date, ByVal weekEndDate As Date, ByVal weekPeriodName As String,
                                                 ByVal quarter As Integer, ByVal monthPeriodName As String,
                                                 ByVal monthPeriodNo As Integer, ByVal sequenceNo As Integer) As Integer
        Dim miReturnValue As Integer = -1

        Try
            ' Arguments go to the query by position. Keep the week fields, quarter, month fields
            ' and sequenceNo in this exact order.
            miReturnValue = CalendarData.qryRENVATECCalendarFiscalPeriod_Insert(calendarID, fiscalYear, weekPeriodNo,
                                            weekStartDate, weekEndDate, weekPeriodName, quarter, monthPeriodName, monthPeriodNo, sequenceNo, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return miReturnValue
    End Function

    Public Shared Function CalendarDay_Insert(ByVal calendarId As Integer, ByVal fiscalYear As String,
                                              ByVal dayDate As Date, ByVal periodNo As Integer) As Integer
        ' -1 signals a swallowed failure, as in the other inserts.
        Dim miReturnValue As Integer = -1

        Try
            miReturnValue = CalendarData.qryRENVATECCalendarFiscalDay_Insert(calendarId, fiscalYear, dayDate, periodNo, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return miReturnValue
    End Function

    ''' <summary>
    ''' The dictionary always holds the four keys SequenceCode, PeriodNo, PeriodEndDate and
    ''' FiscalYear. With no rows, they hold 0, 0, Nothing and an empty string, so callers can read
    ''' them without checking for the key.
    ''' </summary>
    Public Shared Function CalendarFiscalPeriod_GetMaximumValues(ByVal calendar As String) As Dictionary(Of String, Object)
        Dim dsResults As DataSet = Nothing
        Dim max As New Dictionary(Of String, Object)

        Try
            dsResults = CalendarData.qryRENVATECCalendarFiscalPeriod_GetMaximumValues(calendar, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If dsResults IsNot Nothing AndAlso dsResults.Tables.Count > 0 AndAlso dsResults.Tables(0).Rows.Count > 0 Then
            Dim r As DataRow = ServicesUtility.GetFirstRow(dsResults)
            ' Only the first row is read. 0 and String.Empty are the fallbacks given for each
            ' column.
            max.Add("SequenceCode", MxDataUtility.IntegerValue(r.Item("SequenceCode"), 0))
            max.Add("PeriodNo", MxDataUtility.IntegerValue(r.Item("PeriodNo"), 0))
            max.Add("PeriodEndDate", MxDataUtility.DateTimeValue(r.Item("iPeriodEnd_dt")))
            max.Add("FiscalYear", MxDataUtility.StringValue(r.Item("sFiscalyear"), String.Empty))
        Else
            max.Add("SequenceCode", 0)
            max.Add("PeriodNo", 0)
            ' PeriodEndDate is Nothing here but a DateTime value when rows exist. Callers must
            ' handle both before casting.
            max.Add("PeriodEndDate", Nothing)
            max.Add("FiscalYear", String.Empty)
        End If

        Return max
    End Function

    ''' <summary>
    ''' Gets a date range for the same-store sales report
    ''' </summary>
    ''' <param name="tradingDate">The trading date </param>
    ''' <param name="prevYearsLength">The length of previous year </param>
    ''' <param name="calendarID"> </param>
    ''' <returns>A SameStoreSalesReportDate populated with dates</returns>
    ''' <remarks></remarks>
    Public Shared Function GetSameStoreSalesReportDate(ByVal tradingDate As Date, ByVal prevYearsLength As Integer,
                                                       ByVal calendarID As Integer) As SameStoreSalesReportDate
        Dim prd As SameStoreSalesReportDate = Nothing
        Try

            ' prevYearsLength and calendarID are passed straight to the report query, which
            ' computes the comparison dates.
            Using r As IDataReader = DALSAVEX.DALSAVEXReportData.qryRENVATECReportData_DALSAVEXGetSameStoreSalesDate_Reader(
                tradingDate,
                         prevYearsLength,
                         calendarID,
                         Nothing)
                ' Only the first row is used. Returns Nothing when the query yields no dates.
                If r.Read() Then
                    prd = New SameStoreSalesReportDate(r)
                End If
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return prd
    End Function

#End Region

End Class
