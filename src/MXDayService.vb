' Exposes shared lookups and updates for MX day records (per-entity days with open, close and
' calendar-day values) and for the day shift markers tied to them. Most methods make one call into
' MxDayData or MxDayRepository, build an MxDay, MxDayList or DataSet from the reader or data set
' it returns, and send any exception to the "Service Policy" exception handler. That handler
' decides whether to rethrow; when it does not, the method returns its starting value, which is
' Nothing, -1, 0 or an empty list depending on the method. Calendar-day lookups that return a day
' go through a one-minute cache keyed by entity and date. Marker inserts and updates first pass
' the marker through SetPosCalendarDate, and ValidateDayClose runs ValidateBusinessDay before
' checking the close time.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports System.Data.SqlClient
Imports Brinofen.Core.Services
Imports Brinofen.Core.Services.Interfaces
Imports Brinofen.BusinessObjects.Loyalty
Imports Brinofen.Data.Loyalty.Interfaces
Imports Brinofen.Common
Imports Brinofen.MessageQueuing
Imports RENVATEC.Utilities
Imports System.Collections.Generic
Imports Brinofen.Data.Core.Operations.Calendar
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class MXDayService
    ''' <summary>
    ''' Export kinds, given the distinct bit values 1, 2 and 4. They are passed unchanged to the
    ''' pending-weeks query and the export update query.
    ''' </summary>
    Public Enum AccountsExportType
        DailySales = &H1
        WeeklySales = &H2
        WeeklyTransactions = &H4
    End Enum

    ''' <summary>
    ''' Returns the first row the reader yields as an MxDay. Returns Nothing when there is no row,
    ''' or when the policy swallows a data error.
    ''' </summary>
    Public Shared Function GetLastMxDayByEntity(ByVal entityID As Int64) As MxDay
        Dim mxDay As MxDay = Nothing

        Try
            Using oDr As IDataReader = MxDayData.qryMMSMXDay_GetLastMxDayByEntity_Reader(entityID, Nothing)
                If oDr.Read Then
                    mxDay = New MxDay(oDr)
                End If
            End Using
        Catch ex As Exception
            ' HandleException returning True means the policy wants the exception rethrown. On
            ' False the error is suppressed and execution falls through, so the method returns its
            ' default value. Every Catch block in this class follows this pattern.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return mxDay
    End Function

    ''' <summary>
    ''' Returns the pending-days data set loaded into a table named "tbMXDay". A set that fails
    ''' DataSetValid is turned into Nothing, so callers must check for Nothing instead of for an
    ''' empty table.
    ''' </summary>
    Public Shared Function GetPendingDaysForAccountsExport() As DataSet
        Dim ret As DataSet = Nothing

        Try
            ret = MxDayData.qryMMSMXDay_GetPendingDays_ForAccountsExport("tbMXDay")
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ret) Then
            Return ret
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' The export type is forwarded to the query as is. The result follows the same
    ''' Nothing-on-invalid rule as GetPendingDaysForAccountsExport.
    ''' </summary>
    Public Shared Function GetPendingWeeksForAccountsExport(ByVal exportType As AccountsExportType) As DataSet
        Dim ret As DataSet = Nothing
        Try
            ret = MxDayData.qryMMSMXDay_GetPendingWeeks_ForAccountsExport(exportType)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ret) Then
            Return ret
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' rowsAffected is never initialised, so a suppressed exception returns 0. That value cannot be
    ''' told apart from an update that matched no rows.
    ''' </summary>
    Public Shared Function UpdateByEntityBusinessDay(ByVal entityID As Int64, ByVal businessDay As DateTime) As Integer
        Dim rowsAffected As Integer

        Try
            rowsAffected = MxDayData.qryMMSMXDay_UpdateByEntityBusinessDay(entityID, businessDay)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function

    ''' <summary>
    ''' startTime and endTime are output parameters filled by the data layer. The return value is
    ''' the query's count, or -1 if an exception was suppressed. Passing a transaction lets the read
    ''' join the caller's open transaction.
    ''' </summary>
    Public Shared Function GetForCalendarDay(ByVal entityID As Int64, ByVal startCalendarDay As DateTime, ByRef startTime As DateTime, ByRef endTime As DateTime, Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As Integer
        Dim rowsAffected As Integer = -1

        Try
            rowsAffected = MxDayData.qryMMSMXDay_GetForCalendarDay(entityID, startCalendarDay, startTime, endTime, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected

    End Function

    Public Shared Function GetForCalendarDay_ReturnDay(ByVal entityID As Int64, ByVal startCalendarDay As DateTime, Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As MxDay
        Dim mxDay As MxDay
        Dim key As String

        ' The key uses only the date part of startCalendarDay. For entity 42 it is "42|" followed
        ' by the eight-digit yyyyMMdd day, so any time on the same day hits the same cache entry.
        key = String.Format("{0}|{1}", entityID, startCalendarDay.ToString("yyyyMMdd"))
        mxDay = ServiceCache.GetMxDay(key)
        If mxDay Is Nothing Then
            Try
                Using oDr As IDataReader = MxDayData.qryMMSMXDay_GetForCalendarDay_ReturnDay_Reader(entityID, startCalendarDay, transaction)
                    If oDr.Read Then
                        mxDay = New MxDay(oDr)
                        ' Only days that were found are cached, with an absolute expiry one minute
                        ' from now. A day that does not exist is queried again on every call.
                        ServiceCache.AddMxDay(mxDay, Nothing, DateTime.Now.AddMinutes(1), Nothing, System.Web.Caching.CacheItemPriority.Normal, Nothing, key)
                    End If
                End Using
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
        End If

        Return mxDay

    End Function


    ''' <summary>
    ''' mxDayID is an output parameter set by the query. The return value is the query's count, or
    ''' -1 when an exception was suppressed.
    ''' </summary>
    Public Shared Function GetIDForCalendarDay(ByVal entityID As Int64, ByVal calendarDay As DateTime, ByRef mxDayID As Int64) As Integer
        Dim rowsAffected As Integer = -1

        Try
            rowsAffected = MxDayData.qryMMSMXDay_GetIDForCalendarDay(entityID, calendarDay, mxDayID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected

    End Function

    ''' <summary>
    ''' Both bounds start at DateTime.MinValue and the lookup's count is discarded. If the lookup
    ''' leaves them unset, for example because its error was suppressed, the returned range runs
    ''' from MinValue to MinValue.
    ''' </summary>
    Public Shared Function GetOpenCloseTimeForTradingDateRange(entityID As Int64, startTradingDay As Date, endTradingDay As Date) As RENVATEC.Utilities.DateRange

        Dim startTime As Date = DateTime.MinValue
        Dim endTime As Date = DateTime.MinValue
        GetForCalendarDayRange(entityID, startTradingDay, endTradingDay, startTime, endTime)
        Dim dateRange As New RENVATEC.Utilities.DateRange(startTime, endTime)

        Return dateRange
    End Function

    ''' <summary>
    ''' Output-parameter form of GetForCalendarDay that covers a span of calendar days. It returns
    ''' the query count, or -1 when an exception was suppressed.
    ''' </summary>
    Public Shared Function GetForCalendarDayRange(ByVal entityID As Int64, ByVal startCalendarDay As DateTime, ByVal endCalendarDay As DateTime, ByRef startTime As DateTime, ByRef endTime As DateTime) As Integer
        Dim rowsAffected As Integer = -1

        Try
            rowsAffected = MxDayData.qryMMSMXDay_GetForCalendarDayRange(entityID, startCalendarDay, endCalendarDay, startTime, endTime)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected

    End Function
    ''' <summary>
    ''' There is no Try block here, so data errors reach the caller directly without going through
    ''' the policy. The id list string is passed to the query unchanged, and only the first table of
    ''' the result is turned into an MxDayList.
    ''' </summary>
    Public Shared Function GetByIdList(ByVal mxDayIDs As String, ByVal transaction As System.Data.SqlClient.SqlTransaction) As MxDayList
        Dim ds As DataSet = Nothing

        ds = MxDayData.qryMMSMXDay_GetByIdList(mxDayIDs, "table0", Nothing, transaction)
        Return New MxDayList(ds.Tables(0))
    End Function

    ''' <summary>
    ''' Records the given export type against one MX day. Returns -1 if an exception was suppressed.
    ''' </summary>
    Public Shared Function UpdateAccountsExport(ByVal mXDayID As Int64, ByVal exportType As AccountsExportType) As Integer
        Dim rowsAffected As Integer = -1

        Try
            rowsAffected = MxDayData.qryMMSMXDay_UpdateAccountsExport(mXDayID, exportType)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function

    ''' <summary>
    ''' The list is built while the reader is still open, inside the Using block. The method returns
    ''' Nothing, not an empty list, when an exception is suppressed.
    ''' </summary>
    Public Shared Function GetMXDayListByEntityDateRange(ByVal entityID As Int64, ByVal startDate As DateTime, ByVal endDate As DateTime) As MxDayList
        Dim mxDayList As MxDayList = Nothing

        Try
            Using oDr As IDataReader = MxDayData.qryMMSMXDay_ListByEntityDates_Reader(entityID, startDate, endDate)
                mxDayList = New MxDayList(oDr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return mxDayList
    End Function

    ''' <summary>
    ''' Each CalendarDay value is cut to its date part, so times are dropped. The list is created
    ''' before the Try, so a suppressed error or a query with no rows both give an empty list rather
    ''' than Nothing.
    ''' </summary>
    Public Shared Function GetCalendarDayListForTradingDayRange(ByVal entityID As Int64, ByVal startDate As DateTime, ByVal endDate As DateTime) As List(Of DateTime)
        Dim calendarDaysList = New List(Of DateTime)()
        Try
            Using oDr As IDataReader = MxDayData.fn_GetCalendarDayListForTradingDayRange_Reader(entityID, startDate, endDate)
                While oDr.Read
                    calendarDaysList.Add(Convert.ToDateTime(oDr("CalendarDay")).Date)
                End While
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return calendarDaysList
    End Function

    Public Shared Function ListByEntityDateRange(ByVal entityID As Int64, ByVal startDate As DateTime, ByVal endDate As DateTime) _
                            As DataSet
        Dim ret As DataSet = Nothing

        Try
            ret = MxDayData.qryMMSMXDay_ListByEntityDates(entityID, startDate, endDate)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Uses the same Nothing-on-invalid rule as the other DataSet getters.
        If ServicesUtility.DataSetValid(ret) Then
            Return ret
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns only the first row of the first table. This method checks DataSetHasRows instead of
    ''' DataSetValid, so a valid set with no rows gives Nothing.
    ''' </summary>
    Public Shared Function ListAllByCalendarDay(ByVal entityID As Int64, ByVal calendarDay As DateTime) _
                            As DataRow
        Dim ret As DataSet = Nothing

        Try
            ret = MxDayData.qryMMSMXDay_ListAllByCalendarDay(entityID, calendarDay)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(ret) Then
            Return ret.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Wraps the query's reader in an MxDayList. Returns Nothing if an exception was suppressed.
    ''' </summary>
    Public Shared Function ListDatesWithoutTradingDayForEntityDateRange(ByVal entityID As Int64,
                                                     ByVal startDate As DateTime, ByVal endDate As DateTime) _
                            As MxDayList
        Dim mxDayList As MxDayList = Nothing

        Try
            Using oDr As IDataReader = MxDayData.qryMMSMXDay_ListDatesWithoutTradingDayForEntityDateRange_Reader(entityID, startDate, endDate)
                mxDayList = New MxDayList(oDr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return mxDayList
    End Function

    ''' <summary>
    ''' periodType is a free string forwarded to the query. An invalid result set becomes Nothing.
    ''' </summary>
    Public Shared Function GetPeriodByTradingDayFrequency(ByVal mXDayID As Int64, ByVal periodType As String) As DataSet
        Dim ret As DataSet = Nothing
        Try
            ret = MxDayData.qryMMSMXDay_GetPeriodByTradingDayFrequency(mXDayID, periodType)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ret) Then
            Return ret
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Writes a raw integer status for one MX day. Returns -1 if an exception was suppressed.
    ''' </summary>
    Public Shared Function UpdateStatus(ByVal mXDayID As Int64, ByVal status As Integer) _
                            As Integer
        Dim rowsAffected As Integer = -1

        Try
            rowsAffected = MxDayData.qryMMSMXDay_UpdateStatus(mXDayID, status)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return rowsAffected
    End Function

    ''' <summary>
    ''' Unlike the other single-day lookups, this one does not return Nothing when no row is found.
    ''' It returns a placeholder day for the entity with open, close and calendar day all set to
    ''' 1753-01-01, the lowest value SQL Server's datetime type accepts.
    ''' </summary>
    Public Shared Function RetrieveTradingDayInfoForTradingTime(ByVal entityID As Int64, ByVal tradingDate As DateTime, Optional ByVal includeNonTradingDays As Boolean = True, Optional transaction As SqlTransaction = Nothing) As MxDay
        Dim mxDay As MxDay = Nothing

        Try
            Using dataReader As IDataReader = MxDayData.qryMMSMXDay_GetForTradingDate_Reader(entityID, tradingDate, includeNonTradingDays, transaction)
                If dataReader.Read Then
                    mxDay = New MxDay(dataReader)
                Else
                    ' The placeholder lets callers read DayOpen, DayClose and CalendarDay without
                    ' a null check. Its other fields keep their default values.
                    mxDay = New MxDay With {.EntityID = entityID, .DayOpen = Date.Parse("1753-01-01"), .DayClose = Date.Parse("1753-01-01"), .CalendarDay = Date.Parse("1753-01-01")}
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return mxDay
    End Function

    ''' <summary>
    ''' Returns the day the query finds before the trading time, or Nothing. includeNonTradingDays
    ''' is forwarded so the query decides whether non-trading days count.
    ''' </summary>
    Public Shared Function GetPreviousMxDayForTradingTime(ByVal entityID As Int64, ByVal tradingDate As DateTime, ByVal includeNonTradingDays As Boolean, Optional transaction As SqlTransaction = Nothing) As MxDay
        Dim mxDay As MxDay = Nothing
        Try
            Using oDr As IDataReader = MxDayData.qryMMSMXDay_GetPreviousMxDayForTradingTime_Reader(entityID, tradingDate, includeNonTradingDays, transaction)
                If oDr.Read Then
                    mxDay = New MxDay(oDr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return mxDay
    End Function

    ''' <summary>
    ''' Same as the trading-time version but keyed by calendar day, and it includes non-trading days
    ''' by default.
    ''' </summary>
    Public Shared Function GetPreviousMxDayByCalendarDay(ByVal entityID As Int64, ByVal calendarDay As DateTime, Optional ByVal includeNonTradingDays As Boolean = True, Optional transaction As SqlTransaction = Nothing) As MxDay
        Dim mxDay As MxDay = Nothing
        Try
            Using oDr As IDataReader = MxDayData.qryMMSMXDay_GetPreviousMxDayByCalendarDay_Reader(entityID, calendarDay, includeNonTradingDays, transaction)
                If oDr.Read Then
                    mxDay = New MxDay(oDr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return mxDay
    End Function


    ''' <summary>
    ''' Mirror of GetPreviousMxDayByCalendarDay that looks forward. Returns Nothing when no later
    ''' day is found.
    ''' </summary>
    Public Shared Function GetNextMxDayByCalendarDay(ByVal entityID As Int64, ByVal calendarDay As DateTime, Optional ByVal includeNonTradingDays As Boolean = True, Optional transaction As SqlTransaction = Nothing) As MxDay
        Dim mxDay As MxDay = Nothing
        Try
            Using oDr As IDataReader = MxDayData.qryMMSMXDay_GetNextMxDayByCalendarDay_Reader(entityID, calendarDay, includeNonTradingDays, transaction)
                If oDr.Read Then
                    mxDay = New MxDay(oDr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return mxDay
    End Function

    ''' <summary>
    ''' Returns the id produced by the end-of-day injection query, or -1 if an exception was
    ''' suppressed.
    ''' </summary>
    Public Shared Function InsertEndOfDayMarker(ByVal entityID As Int64, ByVal markerDate As DateTime) As Integer
        Dim createdId As Integer = -1

        Try
            createdId = MxDayData.qryMMSMXDayShiftMarker_InjectEndOfDay(entityID, markerDate)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return createdId
    End Function

    ''' <summary>
    ''' Non-trading days are always included here.
    ''' </summary>
    Public Shared Function GetCalendarDayForTradingTime(ByVal entityID As Int64, ByVal tradingTime As DateTime, Optional transaction As SqlTransaction = Nothing) As DateTime
        Dim mxDay As MxDay = RetrieveTradingDayInfoForTradingTime(entityID, tradingTime, True, transaction)
        ' Because RetrieveTradingDayInfoForTradingTime returns a placeholder when no row exists,
        ' this branch is reached only when an exception was suppressed. A missing day therefore
        ' returns 1753-01-01, not DATETIME_NULL.
        If mxDay IsNot Nothing Then
            Return mxDay.CalendarDay
        Else
            Return MxConstants.DATETIME_NULL
        End If
    End Function

    ''' <summary>
    ''' The return value is the count from the unadjusted lookup. Only the two output times are
    ''' clamped afterwards.
    ''' </summary>
    Public Shared Function GetForCalendarDayWithValidation(ByVal entityID As Int64, ByVal startCalendarDay As DateTime, ByRef startTime As DateTime, ByRef endTime As DateTime) As Integer
        Dim rowsAffected As Integer = GetForCalendarDay(entityID, startCalendarDay, startTime, endTime)
        ' A start more than seven days before the requested day, such as MinValue left behind by a
        ' failed lookup, is reset to midnight of the requested day. The comparison uses
        ' startCalendarDay including any time of day.
        If startTime < startCalendarDay.AddDays(-7) Then
            startTime = startCalendarDay.Date
        End If

        ' Example: if both outputs come back as MinValue for day D, startTime becomes D at
        ' midnight. endTime is then earlier than startTime, so it becomes D plus 24 hours. An end
        ' more than seven days after D is replaced the same way.
        If endTime > startCalendarDay.AddDays(7) OrElse endTime < startTime Then
            endTime = startTime.AddHours(24)
        End If

        Return rowsAffected
    End Function

    ''' <summary>
    ''' Looks up the MX day that owns the given shift. Returns Nothing when there is no match.
    ''' </summary>
    Public Shared Function GetShiftDay(mxShiftID As Long) As MxDay
        Dim mxDay As MxDay = Nothing

        Try
            Using oDr As IDataReader = MxDayData.qryMMSMXDay_GetShiftDay_Reader(mxShiftID)
                If oDr.Read Then
                    mxDay = New MxDay(oDr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return mxDay
    End Function

    ''' <summary>
    ''' Reads the same calendar-day data as ListAllByCalendarDay, but through a reader, and returns
    ''' the first row as an MxDay instead of a DataRow.
    ''' </summary>
    Public Shared Function MxDayByCalendarDay(entityID As Long, calendarDay As DateTime) As MxDay
        Dim day As MxDay = Nothing

        Try
            Using oDr As IDataReader = MxDayData.qryMMSMXDay_ListAllByCalendarDay_Reader(entityID, calendarDay)
                If oDr.Read Then
                    day = New MxDay(oDr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return day
    End Function

    ''' <summary>
    ''' Reads through MxDayRepository rather than MxDayData. Returns Nothing when no row is found.
    ''' </summary>
    Public Shared Function GetMinimumByCalendarDay(ByVal entityID As Int64, ByVal calendarDay As DateTime) As MxDay
        Dim result As MxDay = Nothing

        Try
            Using oDr As IDataReader = MxDayRepository.GetMinimumByCalendarDay_Reader(entityID, calendarDay)
                If oDr.Read Then
                    result = New MxDay(oDr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' The transaction is required by the signature and is passed straight to the repository.
    ''' Returns Nothing if an exception was suppressed.
    ''' </summary>
    Public Shared Function RetrieveDaysByRange(entityID As Int64, startTime As DateTime, endTime As DateTime, transaction As SqlTransaction) As MxDayList
        Dim retVal As MxDayList = Nothing


        Try
            Using oDr As IDataReader = MxDayRepository.RetrieveDaysByRange_Reader(
                    entityID,
                    startTime,
                    endTime,
                    transaction)
                retVal = New MxDayList(oDr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return retVal
    End Function

    ''' <summary>
    ''' Takes periodNo before fiscalYr. ListDayShift takes them in the opposite order, so check the
    ''' order when calling either one.
    ''' </summary>
    Public Shared Function ListDayShiftMarkers(entityId As Int64, periodNo As Integer, fiscalYr As String) As MxDayShiftMarkerList
        Dim dayShiftMarkerList As MxDayShiftMarkerList = Nothing

        Try
            Using oDr As IDataReader = MxDayData.qryRENVATECMxDayShiftMarkers_GetList_Reader(entityId, periodNo, fiscalYr)
                dayShiftMarkerList = New MxDayShiftMarkerList(oDr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return dayShiftMarkerList
    End Function

    Public Shared Function UpdateMarkers(mxDayShiftMarker As MxDayShiftMarker) As Integer
        Dim rowsAffected As Integer = -1

        Try
            ' This may clear PosCalendarDay on the caller's own marker object before the update is
            ' written.
            SetPosCalendarDate(mxDayShiftMarker)

            With mxDayShiftMarker
                ' Updates only the time, POS calendar day and description of the marker with this
                ' id, with no transaction.
                rowsAffected = MxDayData.qryMMSMXDayShiftMarker_Update(.MXDayShiftMarkerID, .MarkerDateTime, .PosCalendarDay, .Description, Nothing)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function

    ''' <summary>
    ''' Only the marker's id is used. Returns -1 if an exception was suppressed.
    ''' </summary>
    Public Shared Function DeleteMarkers(mxDayShiftMarker As MxDayShiftMarker) As Integer
        Dim rowsAffected As Integer = -1

        Try
            rowsAffected = MxDayData.qryMMSMXDayShiftMarker_Delete(mxDayShiftMarker.MXDayShiftMarkerID, Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function

    Public Shared Function InsertMxDayShiftMarker(mxDayShiftMarker As MxDayShiftMarker) As Integer
        Dim createdId As Integer = -1
        Dim dayShiftMarkerToInsert As MxDayShiftMarker

        Try
            ' Clears PosCalendarDay on the caller's object when the entity's configuration says
            ' markers carry no POS date.
            SetPosCalendarDate(mxDayShiftMarker)

            With mxDayShiftMarker
                ' A fresh marker is built with id 0 and source "Web", copying only type, entity,
                ' description, time and POS day from the input. Any id on the caller's object is
                ' ignored.
                dayShiftMarkerToInsert = New MxDayShiftMarker(0, .MarkerType, .EntityID, .Description, .MarkerDateTime, .PosCalendarDay, "Web", 0)
                ' The value returned by AddDayShiftMarker is converted to Int32. A conversion
                ' failure is caught and handled by the policy like any data error, leaving -1.
                createdId = Convert.ToInt32(DayShiftMarkerService.AddDayShiftMarker(dayShiftMarkerToInsert, True))
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return createdId
    End Function

    ''' <summary>
    ''' Changes the passed marker in place. When the entity's MxDayShiftMarkerHasPosCalendarDate
    ''' setting is False, PosCalendarDay is set to DATE_NULL. Otherwise the value the caller set is
    ''' left as it is.
    ''' </summary>
    Private Shared Sub SetPosCalendarDate(dayShiftMarker As MxDayShiftMarker)
        With dayShiftMarker
            If ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.MxDayShiftMarkerHasPosCalendarDate, .EntityID) = False Then
                .PosCalendarDay = RENVATEC.Utilities.MxConstants.DATE_NULL
            End If

        End With
    End Sub

    ''' <summary>
    ''' Takes fiscalYear before periodNo, the reverse of ListDayShiftMarkers. Returns Nothing if an
    ''' exception was suppressed.
    ''' </summary>
    Public Shared Function ListDayShift(entityId As Int64, fiscalYear As String, periodNo As Integer) As MxDayShiftDetailList
        Dim dayShiftMarkerList As MxDayShiftDetailList = Nothing

        Try
            Using oDr As IDataReader = MxDayData.qryRENVATECMxDayShift_GetList_Reader(entityId, fiscalYear, periodNo)
                dayShiftMarkerList = New MxDayShiftDetailList(oDr, True)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return dayShiftMarkerList
    End Function

    ''' <summary>
    ''' A missing processDate makes ValidateBusinessDay throw rather than return False, so callers
    ''' must be ready for an exception.
    ''' </summary>
    Public Shared Function ValidateDayClose(entityId As Int64, businessDay As DateTime, processDate As MxDay) As Boolean
        If ValidateBusinessDay(entityId, businessDay, processDate) = False Then
            Return False
        End If

        'Check day close
        With processDate
            ' The day counts as closed only when DayClose is neither the SQL max-datetime sentinel
            ' nor later than the entity's current local time. A close time exactly equal to the
            ' local time returns True.
            If .DayClose = MxConstants.SQL_MAXDATETIME OrElse
               .DayClose > EntityService.GetLocalEntityTime(entityId) Then
                Return False
            Else
                Return True
            End If
        End With

    End Function

    ''' <summary>
    ''' Either returns True or throws. businessDay is used only in the log and exception text.
    ''' </summary>
    Public Shared Function ValidateBusinessDay(entityId As Int64, businessDay As DateTime, processDate As MxDay) As Boolean
        'Validate the mxday
        If processDate Is Nothing Then
            ' The error is logged before the throw, so it is recorded even if a caller catches the
            ' exception.
            MxLogger.LogError(MxLogger.LogCategory.System, MxLogger.EventId.ExceptionWithMessage, 0, "Brinofen Day Error", Nothing, "No MX Day for business day (EntityID:[{0}] Date:[{1}])", entityId, businessDay)
            Throw New Exception(String.Format("No MX Day for business day (EntityID:[{0}] Date:[{1}])", entityId, businessDay))
        End If

        Return True
    End Function

    ''' <summary>
    ''' The id string and marker type are passed to the update query unchanged. The optional
    ''' transaction lets the change commit or roll back together with the caller's other work.
    ''' </summary>
    Public Shared Function UpdateDayTypeByIds(mXDayIDs As String, markerType As MxDayShiftMarker.MxMarkerType, Optional transaction As SqlTransaction = Nothing) As Integer
        Dim rowsAffected As Integer = -1

        Try
            rowsAffected = MxDayData.qryMMSMXDay_UpdateDayType_ByMxDayId(mXDayIDs, markerType, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function
End Class
