' Looks up fiscal years and their periods and derives report date ranges from them.
' GetPeriodFromReader and GetDatePairFromReader read one row or throw MxException. GetPeriodInfo
' and GetEndDateInfo chain several such queries through a single reader variable, closing each
' reader before reassigning it so the Finally block only has the last one to close.
' ListAllFiscalYears caches its DataSet through ServiceCache, and GetConfiguredPeriodRange picks
' its method from a configuration value. Errors go to the "Service Policy", and if it does not
' rethrow, methods return whatever they had built so far.
Imports Brinofen.BusinessObjects
Imports Brinofen.Configuration
Imports Brinofen.Data
Imports RENVATEC.Utilities
Imports System.Linq
Imports System.Web.Caching
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class PeriodService

    ''' <summary>
    ''' Builds a PeriodList from the all-period reader; returns Nothing if the policy swallows an
    ''' error.
    ''' </summary>
    Public Shared Function ListFiscalYears() As PeriodList
        Dim returnValue As PeriodList = Nothing
        Try


            Dim dr As IDataReader = PeriodData.qryRENVATECPeriod_ListAll_Reader()

            Using (dr)

                returnValue = New PeriodList(dr)

            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If

        End Try

        Return returnValue
    End Function

    Public Shared Function ListAllFiscalYears() As DataSet

        ' The database is queried and the result cached only on a miss; the last argument is the
        ' same in this lookup and in the insert below.
        Dim dsFiscalYears As DataSet = ServiceCache.GetFiscalYears("")

        If (dsFiscalYears Is Nothing) Then
            dsFiscalYears = ListFiscalYearsWithStartDate()
            ' Cached with no absolute expiry and a 90-minute sliding window.
            ServiceCache.InsertFiscalYears(dsFiscalYears, Nothing, Cache.NoAbsoluteExpiration, TimeSpan.FromMinutes(90), "")
        End If

        Return dsFiscalYears

    End Function

    Public Shared Function ListAllFiscalYearsUseCalendar(ByVal calendarID As Integer) As DataSet

        ' Calendar periods are used only when the configuration flag is on and calendarID is
        ' positive. For example, calendarID 0 falls back to the cached fiscal-year list even with
        ' the flag on.
        If (ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.FiscalYear_EnableCalendarDateAssociation, 0) AndAlso calendarID > 0) Then
            Return Brinofen.Services.CalendarService.CalendarFiscalPeriod_ListAll(calendarID)
        Else
            Return ListAllFiscalYears()
        End If

    End Function

    Public Shared Function ListFiscalYearsWithStartDate() As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = PeriodData.qryRENVATECPeriod_ListAll()
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        ' Returns Nothing both when DataSetValid rejects the result and when the policy swallowed
        ' a query error.
        If ServicesUtility.DataSetValid(ds) Then

            Return ds
        End If

        Return Nothing

    End Function

    Public Shared Function GetSinglePeriod(ByVal fiscalYear As String, ByVal periodNo As Integer) As Period
        Dim returnValue As Brinofen.BusinessObjects.Period
        Try

            ' GetPeriodFromReader throws MxException when no period matches. That exception also
            ' passes through the policy, and if it is swallowed the method returns Nothing.
            Using reader As IDataReader = PeriodData.qryRENVATECPeriodDetail_GetByFiscalYearPeriodNo_Reader(fiscalYear, periodNo)

                returnValue = GetPeriodFromReader(reader)

            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If

        End Try

        Return returnValue
    End Function

    Public Shared Function GetPeriodInfo(ByVal fiscalYear As String, ByVal periodNo As Integer) As PeriodInfo

        Dim result As New PeriodInfo
        Dim reader As IDataReader = Nothing

        Try
            reader = PeriodData.qryRENVATECPeriodDetail_GetByFiscalYearPeriodNo_Reader(fiscalYear, periodNo)
            ' use an rs to get a period
            Dim period As Period = GetPeriodFromReader(reader)

            result.FiscalYear = period.sFiscalYear
            result.PeriodNo = period.PeriodNo
            result.MonthNo = period.MonthNo
            result.EndDate1 = (period).iPeriodEnd_dt
            ' EndDate2 to EndDate4 are the end dates of the three periods before this one by
            ' sequence code; for sequence 40 they come from 39, 38 and 37. Each lookup opens its
            ' own reader and throws MxException if that sequence has no row.
            result.EndDate2 = GetPeriodEndDateBySequence(period.SequenceCode - 1)
            result.EndDate3 = GetPeriodEndDateBySequence(period.SequenceCode - 2)
            result.EndDate4 = GetPeriodEndDateBySequence(period.SequenceCode - 3)

            ' Closed before the variable is reassigned, because the Finally block only closes the
            ' reader assigned last.
            reader.Close()
            reader = PeriodData.qryRENVATECPeriod_GetPreviousFiscalYear_Reader(result.FiscalYear)
            reader.Read()
            Dim prevYearPeriod As New Period(reader, True)
            result.PreviousFiscalYear = prevYearPeriod.sFiscalYear

            Dim periodIndex As Integer = 0
            Dim corrPeriod As Integer = (period).PeriodNo
            result.PreviousEndDate = DateTime.MinValue

            ' GetFirstCorrespondingWeekEnding returns DateTime.MinValue when no row matches, so
            ' this tries the same period number in the previous year and then up to four lower
            ' ones. For period 53, where the previous year ends at period 52, the first try gives
            ' MinValue and the second finds 52.
            While result.PreviousEndDate = DateTime.MinValue AndAlso (periodIndex < 5)
                result.PreviousEndDate = GetFirstCorrespondingWeekEnding(result.PreviousFiscalYear, period.PeriodNo - periodIndex)
                periodIndex = periodIndex + 1
            End While
            ' All five tries, from periodNo down to periodNo - 4, found no period.
            If result.PreviousEndDate = DateTime.MinValue Then
                Throw New MxException("There are no corresponding periods set up for the previous fiscal year.")
            End If
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        Finally
            ' Skips readers that are already closed, including one GetPeriodFromReader closed
            ' before throwing.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
        End Try

        Return result

    End Function

    Private Shared Function GetPeriodEndDateBySequence(ByVal sequenceCode As Long) As Date
        Dim result As Date
        ' Throws MxException through GetPeriodFromReader if no period has this sequence code;
        ' Using disposes the reader either way.
        Using reader As IDataReader = PeriodData.qryRENVATECPeriodDetail_GetBySequenceCode_Reader(sequenceCode)
            result = GetPeriodFromReader(reader).iPeriodEnd_dt
        End Using
        Return result
    End Function

    Private Shared Function GetPeriodFromReader(ByVal reader As IDataReader) As Period

        Dim result As Period

        ' Only the first row is used. The reader is closed before throwing so it is released even
        ' when the caller holds it in a plain variable rather than a Using block.
        If reader.Read() Then
            result = New Period(reader, True)
        Else
            reader.Close()
            Throw New MxException("Insufficient data exists for this report")
        End If

        Return result

    End Function

    Private Shared Function GetDatePairFromReader(ByVal reader As IDataReader) As DatePair

        Dim result As DatePair

        ' Same rule as GetPeriodFromReader, but builds a DatePair from the first row.
        If reader.Read() Then
            result = New DatePair(reader, True)
        Else
            reader.Close()
            Throw New MxException("Insufficient data exists for this report")
        End If

        Return result
    End Function

    Private Shared Function GetFirstCorrespondingWeekEnding(ByVal fiscalYear As String, ByVal periodNo As Integer) As DateTime
        Using reader As IDataReader = PeriodData.qryRENVATECPeriodDetail_GetByFiscalYearPeriodNo_Reader(fiscalYear, periodNo)
            ' Returns MinValue instead of throwing, so GetPeriodInfo's loop can move on to a lower
            ' period number.
            If reader.Read Then
                Dim currentPeriod As New Period(reader, True)
                Return (currentPeriod.iPeriodEnd_dt)
            Else
                reader.Close()
                Return DateTime.MinValue
            End If
        End Using
    End Function

    Public Shared Function GetEndDateInfo(ByVal fiscalYear As String, ByVal periodNo As Integer) As EndDateInfo

        Dim result As New EndDateInfo
        Dim reader As IDataReader = Nothing

        Try
            Dim period As Period
            ' GetSinglePeriod opens and disposes its own reader, so nothing is assigned to reader
            ' yet. This period's MonthNo drives the month lookups for both years.
            period = GetSinglePeriod(fiscalYear, periodNo)

            ' use a rs to get min and max dates from month
            Dim monthNo As Integer = period.MonthNo
            reader = PeriodData.qryRENVATECPeriodDetail_GetMinMaxDateByFiscalYearMonthNo_Reader(fiscalYear, monthNo)
            Dim datePair As DatePair = GetDatePairFromReader(reader)
            result.StartDate = (datePair).iPeriodBegin_dt
            result.EndDate = datePair.iPeriodEnd_dt

            ' use a rs to get first period of fiscal year
            reader.Close()
            reader = PeriodData.qryRENVATECPeriodDetail_GetByFiscalYearPeriodNo_Reader(fiscalYear, 1)
            period = GetPeriodFromReader(reader)
            result.YTDStartDate = (period).iPeriodBegin_dt

            ' use a rs to get previous fiscal year
            reader.Close()
            ' From here on prevFiscalYear replaces fiscalYear: the same month and the first period
            ' are looked up again to give the previous year's comparison dates. Any missing row
            ' throws MxException through the helpers.
            reader = PeriodData.qryRENVATECPeriod_GetPreviousFiscalYear_Reader(fiscalYear)
            period = GetPeriodFromReader(reader)
            Dim prevFiscalYear As String = period.sFiscalYear

            ' use a rs to get min and max dates from previous fiscal year in the same month
            reader.Close()
            reader = PeriodData.qryRENVATECPeriodDetail_GetMinMaxDateByFiscalYearMonthNo_Reader(prevFiscalYear, monthNo)
            datePair = GetDatePairFromReader(reader)
            result.PrevStartDate = (datePair).iPeriodBegin_dt
            result.PrevEndDate = datePair.iPeriodEnd_dt

            ' use a rs to get first period from previous fiscal year
            reader.Close()
            reader = PeriodData.qryRENVATECPeriodDetail_GetByFiscalYearPeriodNo_Reader(prevFiscalYear, 1)
            period = GetPeriodFromReader(reader)
            result.YTDPrevStartDate = (period).iPeriodBegin_dt

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        Finally
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
        End Try

        Return result

    End Function

    Public Shared Function GetPeriodByCalendarDayFrequency(ByVal calendarDate As Date, ByVal periodType As String) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = PeriodData.qryRENVATECPeriod_GetPeriodByFrequency(calendarDate, periodType)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        ' Nothing when DataSetValid rejects the result or when the policy swallowed an error.
        If ServicesUtility.DataSetValid(ds) Then

            Return ds
        End If

        Return Nothing
    End Function

    Public Shared Function GetByFiscalYearPeriodNo(ByVal fiscalYear As String, ByVal periodNo As Integer) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = PeriodData.qryRENVATECPeriodDetail_GetByFiscalYearPeriodNo(fiscalYear, periodNo)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        ' Same Nothing rule as GetPeriodByCalendarDayFrequency.
        If ServicesUtility.DataSetValid(ds) Then

            Return ds
        End If

        Return Nothing
    End Function
    ''' <summary>
    ''' Gets the daterange based on the frequency setup in Locations module <br/>
    ''' configurationEnum.FS_DetailView_Frequency. The possible values are Daily,Weekly or Montly. <br/>
    ''' If Daily: Based on the fiscl year ,period no and periodMonth it uses the In_Period_Detail table for the start and end date <br/>
    ''' If Weekly (Default):Based on fiscal year and period no it uses the In_Period_Detail table for the start and end date <br/>
    ''' If Monthly: it uses the In_Period_Detail table for based on the fiscal year and period no it gets the monthNo and then gets all <br/>
    ''' the week endings for that month number and considers the first and last weekending in that month as the start and end date <br/>
    ''' </summary>
    ''' <param name="entityId">The entity id.</param>
    ''' <param name="fiscalYear">The fiscal year.</param>
    ''' <param name="periodNo">The period no.</param>
    ''' <param name="month">The month. (month parameter will be used when ConfigurationEnum.FS_DetailView_Frequency value is set to Daily only. The first day of the given period is determined from the month.)</param>
    ''' <returns></returns>
    Public Shared Function GetConfiguredPeriodRange(ByVal entityId As Long, ByVal fiscalYear As String, ByVal periodNo As Integer, Optional ByVal month As Integer = 0) As DateRange

        Dim dateRange As New DateRange
        Try

            ' Any value other than Daily, Weekly or Monthly leaves dateRange as the
            ' default-constructed DateRange.
            Dim detailFrequency As String = ConfigurationService.GetConfigurationString(ConfigurationEnum.FS_DetailView_Frequency, entityId)

            If detailFrequency = "Daily" Then

                Dim periods = PeriodDetailService.GetPeriodsByFiscalYearAndMonth(fiscalYear, month)

                ' First() and Last() throw on an empty list, so a month with no periods ends in
                ' the policy handler. periodEnd comes from the period with the latest start date.
                Dim orderedPeriods As List(Of Brinofen.BusinessObjects.Period) = periods.OrderBy(Function(x) x.iPeriodBegin_dt).ToList()

                Dim periodStart As Date = orderedPeriods.First().iPeriodBegin_dt.Date()
                Dim periodEnd As Date = orderedPeriods.Last().iPeriodEnd_dt.Date()
                Dim iterationDate As Date = periodStart

                ' Walks one day at a time from periodStart and stops on the first day whose day of
                ' month equals periodNo. If the periods run from 29 March to 2 May and periodNo is
                ' 30, the result is 30 March, not 30 April. With no match, the loop ends one day
                ' past periodEnd and that day becomes the range.
                While iterationDate <= periodEnd

                    If iterationDate.Day = periodNo Then
                        Exit While
                    End If

                    iterationDate = iterationDate.AddDays(1)

                End While

                dateRange = New DateRange(iterationDate, iterationDate)

            ElseIf detailFrequency = "Weekly" Then

                dateRange = PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo)

            ElseIf detailFrequency = "Monthly" Then

                ' The month number is looked up from periodNo here, unlike the Daily branch,
                ' which uses month.
                Dim monthNo As Integer = GetSinglePeriod(fiscalYear, periodNo).MonthNo
                Dim weekStartingDays = PeriodDetailService.GetPeriodsByFiscalYearAndMonth(fiscalYear, monthNo)

                ' Min and Max over the month's periods give the earliest start and the latest end;
                ' both throw on an empty list.
                Dim start As Date = weekStartingDays.Min(Function(x) x.iPeriodBegin_dt)
                Dim [end] As Date = weekStartingDays.Max(Function(x) x.iPeriodEnd_dt)

                dateRange = New DateRange(start, [end])

            End If

        Catch ex As Exception

            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        Return dateRange
    End Function

    ''' <summary>
    ''' Holds GetPeriodInfo's results: EndDate1 is the requested period's end, EndDate2 to EndDate4
    ''' the ends of the three periods before it by sequence, and PreviousEndDate the end of the
    ''' matching period found in PreviousFiscalYear.
    ''' </summary>
    Public Structure PeriodInfo
        Public EndDate1 As DateTime
        Public EndDate2 As DateTime
        Public EndDate3 As DateTime
        Public EndDate4 As DateTime
        Public PreviousEndDate As DateTime
        Public FiscalYear As String
        Public PreviousFiscalYear As String
        Public PeriodNo As Integer
        Public MonthNo As Integer
    End Structure

    ''' <summary>
    ''' Holds GetEndDateInfo's results: the month's start and end for the requested and previous
    ''' fiscal years, plus each year's first-period start for year-to-date ranges.
    ''' </summary>
    Public Structure EndDateInfo
        Public StartDate As Date
        Public EndDate As Date
        Public PrevStartDate As Date
        Public PrevEndDate As Date
        Public YTDStartDate As Date
        Public YTDPrevStartDate As Date
    End Structure

End Class
