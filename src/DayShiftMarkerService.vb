' Keeps an entity's trading calendar in step with its day and shift markers. Markers are
' timestamps that split time into trading days. Entry points insert markers through
' InsertDayShiftMarker, then call RebuildDaysAndDayShifts over the affected span so the stored
' days follow the markers. These entry points are PregenerateDays, AddDayShiftMarker,
' PopulateMissingMarkers and the XML request handler. Most writes share one SQL transaction that
' the entry point opens, commits or rolls back, and helpers receive it as a parameter. The shift
' methods wrap MXShiftData queries, and nearly every method sends failures to the "Service Policy"
' handler, which either rethrows or swallows them.
Imports MMS.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.BaseSystem.Queues
Imports Brinofen.Common.Constants
Imports Brinofen.Data
Imports Brinofen.Services.Labour.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports System.Messaging
Imports System.Xml

Partial Public Class DayShiftMarkerService
    ''' <summary>
    ''' Description written on every marker created by CreateMarkersForDays, so markers that were
    ''' filled in automatically can be told apart from client or generated ones.
    ''' </summary>
    Private Const missingMarkerDescription As String = "AutoMarker"
    ''' <summary>
    ''' Description given to a NextBusinessDayMarker after AddDayShiftMarker pulls its time back to
    ''' the rule offset. The original late time goes in as a separate open marker.
    ''' </summary>
    Private Const fixingMarkerDescription As String = "FixingMarker"
    ''' <summary>
    ''' Extra days added to the backward search window in PopulateMissingMarkers. For example,
    ''' PriorDaysToFix = 5 makes the marker and day lookups reach 7 days before the current marker
    ''' time.
    ''' </summary>
    Private Const missingMarkerSearchExtraDays As Int16 = 2
    ''' <summary>
    ''' Format for every date written into the XML response: 24-hour clock with seconds, so marker
    ''' and shift times keep second precision.
    ''' </summary>
    Private Const FullDateTimeFormat As String = "yyyy/MM/dd HH:mm:ss"
    ''' <summary>
    ''' Minutes passed to the marker insert query as MinutesExclusionRange. Every insert in this
    ''' class uses this value of 60 instead of its own.
    ''' </summary>
    Private Const ExclusionRange As Integer = 60

#Region "Internal"

#Region "Checks and generates days/shifts and day markers"

    ''' <summary>
    ''' Writes one rule-timed marker per calendar day, then rebuilds days over the whole affected
    ''' span in one ReadCommitted transaction. It first catches up from the day after the last
    ''' stored day marker to yesterday. It then goes forward up to DaysInAdvance days, never
    ''' starting a day later than now plus DaysInAdvance. If the entity has no day marker yet, there
    ''' is nothing to catch up, and generation starts at the current time.
    ''' </summary>
    Public Shared Sub PregenerateDays(ByVal entityid As Long)
        ' The last day marker comes back as DateTime.MinValue when none exists, or when the lookup
        ' failed and the policy swallowed the error. From here on, MinValue means "no history".
        Dim lastDayMarkerDate As DateTime = GetLastDayMarkerDateByEntityID(entityid)
        Dim rebuildStartDate As DateTime = lastDayMarkerDate
        Dim dayRule As MxDayRule = MXDayRulesService.GetRuleByEntityID(entityid)
        ' Horizon for the advance loop. Taken from Now, so it carries the current time of day, not
        ' midnight.
        Dim pregeneratedDate As DateTime = DateAdd(DateInterval.Day, dayRule.DaysInAdvance, Now)
        ' The transaction is opened before the Try, so all generated markers and the rebuild are
        ' committed or rolled back together. One failing day undoes the whole run.
        Dim transaction As SqlClient.SqlTransaction = DataUtility.BeginTransaction(String.Empty, IsolationLevel.ReadCommitted)

        ' Start on the day after the last marker so the last marked day does not get a second
        ' marker. MinValue is left alone so the branch below can still detect "no history".
        If rebuildStartDate <> DateTime.MinValue Then
            rebuildStartDate = rebuildStartDate.AddDays(1)
        End If

        Try
            If rebuildStartDate <> DateTime.MinValue Then
                ' Compares dates only, so this loop stops before today and today is left to the
                ' advance loop. The time of day carried by rebuildStartDate does not matter,
                ' because GenerateSingleDayMarker keeps only the date part.
                Do While rebuildStartDate.Date < Now.Date
                    GenerateSingleDayMarker(rebuildStartDate, dayRule, transaction)
                    rebuildStartDate = rebuildStartDate.AddDays(1)
                Loop
            Else
                ' With no earlier marker the run begins at the current moment. The date part
                ' decides the first marker's day.
                rebuildStartDate = Now
            End If

            ' Example: last marker on day 10 at 06:00, now day 13 at 09:00, DaysInAdvance 3. The
            ' catch-up loop made days 11 and 12. This loop makes days 13, 14 and 15 (each is
            ' before the horizon of day 16 at 09:00) and leaves rebuildStartDate at day 16 at
            ' 06:00.
            For i As Integer = 0 To dayRule.DaysInAdvance - 1
                If rebuildStartDate > pregeneratedDate Then
                    Exit For
                End If
                GenerateSingleDayMarker(rebuildStartDate, dayRule, transaction)
                rebuildStartDate = rebuildStartDate.AddDays(1)
            Next

            ' The rebuild needs a real lower bound. With no history, the SQL minimum datetime
            ' makes it cover everything before the generated range.
            If lastDayMarkerDate = DateTime.MinValue Then lastDayMarkerDate = MxConstants.SQL_MINDATETIME
            ' The rebuild spans from the last existing marker to one day past the last generated
            ' marker, so the days bounded by the new markers are all recalculated.
            RebuildDaysAndDayShifts(entityid, lastDayMarkerDate, rebuildStartDate, transaction)

            DataUtility.CommitTransaction(transaction)
        Catch ex As Exception
            DataUtility.RollbackTransaction(transaction)

            ' The Enterprise Library handler returns True when the policy asks for a rethrow.
            ' Otherwise the error is swallowed after the rollback, and the caller sees a normal
            ' return.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds days and day shifts for a time span in a Serializable transaction. When settlement
    ''' by cashier shift is configured, the span is first trimmed so nothing at or before the close
    ''' of the last period-closed business day is rebuilt.
    ''' </summary>
    Public Shared Sub RebuildDaysAndShiftsForEntity(ByVal entityid As Long, ByVal startDate As DateTime, ByVal endDate As DateTime)
        If ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.ConfigurationCashManagementProcessSettlementByCashierShift, entityid) Then
            Dim maxPeriodClose = PeriodCloseService.GetMaxPeriodClosedBusinessdayForEntity(entityid)
            If maxPeriodClose.HasValue Then
                ' Uses the DayClose of the trading day for the last closed business day when one
                ' exists. Otherwise it uses the closed business day value itself.
                Dim daycloseTime = maxPeriodClose.Value
                Dim day = MXDayService.GetForCalendarDay_ReturnDay(entityid, maxPeriodClose.Value)
                If Not day Is Nothing Then
                    daycloseTime = day.DayClose
                End If
                If startDate <= daycloseTime Then
                    ' Example: the closed day ends at 06:00:00 and startDate is 04:00 that
                    ' morning, so the start moves to 06:00:01. If the end of the span is earlier
                    ' than that, there is nothing left to rebuild, and the method returns before
                    ' opening a transaction.
                    startDate = daycloseTime.AddSeconds(1)
                    If startDate > endDate Then
                        Exit Sub
                    End If
                End If
            End If
        End If

        Dim transaction As SqlClient.SqlTransaction

        ' Serializable keeps range locks on the rows read until commit, so other writers cannot
        ' slip days or markers into the span while it is rebuilt.
        transaction = DataUtility.BeginTransaction(String.Empty, IsolationLevel.Serializable)

        Try
            RebuildDaysAndDayShifts(entityid, startDate, endDate, transaction)

            DataUtility.CommitTransaction(transaction)
        Catch ex As Exception
            DataUtility.RollbackTransaction(transaction)

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Entry point for XML marker requests. It routes GetData and UpdateData operations and turns
    ''' an unknown operation into an error document.
    ''' </summary>
    Public Shared Function ProcessDayShiftMarkerRequest(ByVal request As BusinessObjects.MarkerRequestDocument) As MarkerResponseDocument
        Dim res As MarkerResponseDocument
        Try
            Select Case request.Operation
                Case MarkerRequestDocument.OperationType.GetData
                    res = GetData(request)
                Case MarkerRequestDocument.OperationType.UpdateData
                    res = UpdateData(request)
                Case Else
                    res = MarkerResponseDocument.SimpleError("Invalid operation")
            End Select
        Catch ex As Exception
            ' Any exception escaping GetData or UpdateData becomes an error document that carries
            ' the exception message. Callers get a response instead of an exception.
            res = MarkerResponseDocument.SimpleError(ex.Message)
        End Try
        Return res
    End Function

#End Region

#Region "Auto-Markering"

    ''' <summary>
    ''' Fills in markers for recent days that have no marker of the required kind. With dayType
    ''' BusinessDay, a day counts as covered only by a business-day marker. With NonBusinessDay, any
    ''' marker carrying a calendar day counts. Candidate days are merged with every date in the
    ''' search window, days that already have a trading day are removed, and the rest get auto
    ''' markers through CreateMarkersForDays.
    ''' </summary>
    Public Shared Sub PopulateMissingMarkers(entityID As Long, businessDay As DateTime, currentMarkerTime As DateTime, dayType As MxDayRule.DayType)
        Dim checkPeriodClose As Boolean
        Dim rule As MxDayRule
        Dim allMarkers As MxDayShiftMarkerList
        Dim coveredBusinessDays As IEnumerable(Of DateTime)
        Dim effectiveDaysWithMarkers As IEnumerable(Of DateTime)
        Dim firstDayToFix As DateTime
        Dim daysToFix As IEnumerable(Of DateTime)
        Dim existingDays As MxDayList
        Dim missingDays As IEnumerable(Of DateTime)

        ' Configuration value selected by number. When it is on, days up to the last period-closed
        ' business day are excluded from fixing.
        checkPeriodClose = ConfigurationService.GetConfigurationBoolean(CType(91502, ConfigurationEnum), entityID)

        rule = MXDayRulesService.GetRuleByEntityID(entityID)
        ' Nothing to fill when the rule generates no days automatically, has the feature switched
        ' off, or looks back zero or fewer days.
        If rule.Type = MxDayRule.RuleType.NoAutoDay OrElse rule.PopulateMissingMarkers = False OrElse rule.PriorDaysToFix <= 0 Then
            Exit Sub
        End If

        ' Search window example: PriorDaysToFix 3 and a current marker on day 10 at 05:00 give
        ' markers of the rule's type from day 5 at 05:00 to day 10 at 05:00.
        ' ListMarkerTypeByEntityDates returns an empty list rather than Nothing, so the queries
        ' below need no null check.
        allMarkers = ListMarkerTypeByEntityDates(entityID, currentMarkerTime.AddDays(-(rule.PriorDaysToFix + missingMarkerSearchExtraDays)), currentMarkerTime, rule.MarkerType)

        ' business days given by a marker
        coveredBusinessDays = allMarkers. _
            Where(Function(m) m.DayType = MxDayRule.DayType.BusinessDay AndAlso m.PosCalendarDay <> MxConstants.DATETIME_NULL).Select(Function(m) m.PosCalendarDay)

        ' all trading days covered by at least a marker
        effectiveDaysWithMarkers = allMarkers.Where(Function(m) m.PosCalendarDay <> MxConstants.DATETIME_NULL).Select(Function(m) m.PosCalendarDay)

        ' The days to fix run from businessDay minus PriorDaysToFix to the day before businessDay.
        ' For example, businessDay 10 with PriorDaysToFix 3 gives days 7 to 9.
        firstDayToFix = businessDay.AddDays(-rule.PriorDaysToFix)

        If checkPeriodClose Then
            Dim maxPeriodClose = PeriodCloseService.GetMaxPeriodClosedBusinessdayForEntity(entityID)
            ' A candidate range that starts inside a closed period is moved to the day after the
            ' last closed business day. For example, with day 8 closed, days 9 onward remain.
            If maxPeriodClose.HasValue AndAlso firstDayToFix <= maxPeriodClose.Value Then
                firstDayToFix = maxPeriodClose.Value.AddDays(1)
            End If
        End If

        ' If the period-close shift moved the first day past the day before businessDay, there is
        ' nothing to fix, and no markers or days are touched.
        If firstDayToFix <= businessDay.AddDays(-1) Then
            ' This query is lazy: it re-evaluates the covered-day queries over allMarkers whenever
            ' it is enumerated. allMarkers itself is not changed here, because
            ' CreateMarkersForDays works on a copy.
            daysToFix = New DateRange(firstDayToFix, businessDay.AddDays(-1)).ToDateList.Where(
                Function(x) (dayType = MxDayRule.DayType.BusinessDay AndAlso Not coveredBusinessDays.Contains(x)) OrElse
                            (dayType = MxDayRule.DayType.NonBusinessDay AndAlso Not effectiveDaysWithMarkers.Contains(x)))
            ' Every date in the wider search window becomes a candidate, whether or not it lies in
            ' the days-to-fix range.
            Dim searchDays As List(Of DateTime) = New DateRange(currentMarkerTime.AddDays(-(rule.PriorDaysToFix + missingMarkerSearchExtraDays)), currentMarkerTime).ToDateList
            existingDays = ListDaysByRange(entityID, currentMarkerTime.AddDays(-(rule.PriorDaysToFix + missingMarkerSearchExtraDays)), currentMarkerTime, Nothing)
            ' Union drops duplicates, and Except removes any date that already has a trading day.
            ' A day with no trading day is processed even if it has a marker. A day in daysToFix
            ' that already has a trading day is skipped. For example, if day 8 lacks a business
            ' marker but has a stored day, it gets no new marker.
            missingDays = searchDays.Union(daysToFix).Except(existingDays.Select(Function(a) a.CalendarDay))

            ' Passes allMarkers so the new marker times can be chained against the existing
            ' markers.
            CreateMarkersForDays(entityID, missingDays, rule, dayType, allMarkers)
        End If

    End Sub

    ''' <summary>
    ''' Creates one AutoMarker per listed day, newest day first, then rebuilds days from the first
    ''' listed day to the latest marker time, without a transaction. Each insert stands alone, so a
    ''' failure midway leaves the earlier markers stored. Marker times come from SetMarkerTime,
    ''' which adds in-memory entries to a working copy of the marker list.
    ''' </summary>
    Private Shared Sub CreateMarkersForDays(entityID As Long, businessDayList As IEnumerable(Of DateTime), dayRule As MxDayRule, dayType As MxDayRule.DayType, markersList As MxDayShiftMarkerList)
        Dim tempMarkerList As MxDayShiftMarkerList
        Dim coveredBusinessDays As List(Of DateTime)
        Dim markerOffset As Integer
        Dim markerType As Byte
        Dim lastMarkerFromLoop As DateTime

        ' A Nothing or empty list does nothing: no inserts and no rebuild.
        If Not businessDayList Is Nothing AndAlso businessDayList.Count > 0 Then
            tempMarkerList = New MxDayShiftMarkerList

            ' A working copy of the caller's list, so that the placeholder markers added by
            ' SetMarkerTime do not reach the caller's list.
            tempMarkerList = markersList.Copy

            ' Holds marker times, not calendar days. It starts with every existing marker's time
            ' and gains each new marker time. The night-audit cap uses it to find the next marker
            ' after a new one.
            coveredBusinessDays = New List(Of DateTime)(markersList.Select(Function(x) x.MarkerDateTime))

            markerOffset = dayRule.MarkerOffset

            markerType = Convert.ToByte(dayRule.MarkerType)

            ' The starting upper bound of the rebuild is the list's final element, in enumeration
            ' order, plus MarkerOffset hours. The loop below moves it later when a marker lands
            ' beyond it.
            lastMarkerFromLoop = businessDayList.Last.AddHours(markerOffset)

            ' Newest first, so each earlier day finds the placeholder made for the following day
            ' and ends one second before it. Example with offset 6 and days 8 and 9 with no later
            ' markers: day 9 gets 06:00 on day 9; day 8 then gets 05:59:59 on day 9.
            For Each effectiveDay In businessDayList.OrderByDescending(Function(x) x)
                Dim markerTime As DateTime = DateTime.MinValue

                ' find out where the marker time should be horizon to the business period boundary
                SetMarkerTime(tempMarkerList, markerOffset, effectiveDay, markerTime)

                ' Read inside the loop, so a configuration change during the run can affect the
                ' remaining days.
                Dim isCapToCalendarday As Boolean = ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.ConfigurationCaptureNightauditMarkerInCalendarday, entityID)

                If dayType.Equals(MxDayRule.DayType.NonBusinessDay) AndAlso isCapToCalendarday Then
                    ' The cast to Nullable makes an empty result come back as Nothing instead of
                    ' DateTime.MinValue, so the HasValue check below can tell "no later marker"
                    ' apart from a real time.
                    Dim firstBusinessDayAfterOverlapNonbusinessDay As Nullable(Of DateTime) = coveredBusinessDays.Where(Function(x) x > markerTime).OrderBy(Function(x) x).Cast(Of Nullable(Of DateTime)).FirstOrDefault
                    ' The new time is one second before the earliest recorded marker after it. For
                    ' example, a marker at 06:00 with the next recorded time at 08:00 ends at
                    ' 07:59:59.
                    If firstBusinessDayAfterOverlapNonbusinessDay.HasValue Then
                        ' cap the marker time to one sec before next business day start
                        markerTime = firstBusinessDayAfterOverlapNonbusinessDay.Value.Subtract(TimeSpan.FromSeconds(1))
                    End If
                End If

                ' mark business day as covered day
                coveredBusinessDays.Add(markerTime)
                ' Inserted with the period-close check off and no transaction. The closed-period
                ' filtering in PopulateMissingMarkers is what keeps closed days out.
                InsertDayShiftMarker(
                    New MxDayShiftMarker(
                        MxDayShiftMarker:=0, MarkerType:=markerType,
                        EntityID:=entityID,
                        Description:=missingMarkerDescription, MarkerDateTime:=markerTime,
                        PosCalendarDay:=effectiveDay,
                        Source:=MxDayShiftMarker.MxMarkerSource.AutoMarker.ToString,
                        RegisterID:=0,
                        DayType:=dayType),
                    ExclusionRange, False, Nothing)

                ' push out last marker time
                If markerTime > lastMarkerFromLoop Then
                    ' Tracks the latest marker time so the rebuild below covers every inserted
                    ' marker, including ones moved later by the night-audit cap.
                    lastMarkerFromLoop = markerTime
                End If
            Next

            ' Rebuilds from the list's first element, in enumeration order, to the latest marker
            ' time, without a transaction.
            RebuildDaysAndDayShifts(entityID, businessDayList.First, lastMarkerFromLoop, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Computes a marker time for one day and returns it through the ByRef argument. If a
    ''' working-list marker exists for a later calendar day, the time is one second before the
    ''' earliest such marker. Otherwise it is the day's midnight plus markerOffset hours. The new
    ''' time is then added to the working list as a placeholder, so the next earlier day chains to
    ''' it.
    ''' </summary>
    Private Shared Sub SetMarkerTime(tempMarkerList As MxDayShiftMarkerList, markerOffset As Integer, businessDay As Date, ByRef markerTime As Date)
        Dim nextMarker As MxDayShiftMarker

        Dim newMarker As MxDayShiftMarker

        ' All but the first day of a chain, will have to follow immediately 
        ' after the next day being populated;  
        ' reusing logic designed for standard day markers
        ' Get the first marker defining a day on or after our current day
        nextMarker =
            tempMarkerList.Where(Function(x) x.PosCalendarDay > businessDay).
                OrderBy(Function(x) x.PosCalendarDay).FirstOrDefault

        If Not nextMarker Is Nothing Then
            ' Ending one second before the next marker keeps consecutive days contiguous without
            ' the two markers sharing a timestamp.
            markerTime = nextMarker.MarkerDateTime.AddSeconds(-1)
        Else
            ' With no later marker, the rule offset decides the time. For example, day 9 with
            ' offset 6 gives 06:00 on day 9.
            markerTime = businessDay.AddHours(markerOffset)
        End If

        newMarker = New MxDayShiftMarker With {
            .MarkerDateTime = markerTime,
            .PosCalendarDay = businessDay
        }
        ' The placeholder only carries a time and a calendar day, which is all the lookup above
        ' reads.
        tempMarkerList.Add(newMarker)
    End Sub

#End Region

#End Region

#Region "Public Interfaces"

    ''' <summary>
    ''' Stores a client marker in one ReadCommitted transaction and returns its ID. The steps are:
    ''' adjust the type to the day rule; under AutoDay with rounding enabled, handle a late
    ''' NextBusinessDayMarker; insert, with a period-close check when the numbered configuration is
    ''' on; rebuild days, or only day shifts, when the insert produced an ID. The
    ''' business-day-changed message is sent only after the commit.
    ''' </summary>
    Public Shared Function AddDayShiftMarker(ByVal dayShiftMarker As MxDayShiftMarker, Optional OverrideMarkerType As Boolean = True) As Long
        Dim transaction As SqlClient.SqlTransaction
        Dim dayRule As MxDayRule
        Dim defaultConvertedMarkerDateTime As DateTime
        Dim maxGraceMinutes As Integer
        transaction = DataUtility.BeginTransaction(String.Empty, IsolationLevel.ReadCommitted)

        Try
            dayRule = MXDayRulesService.GetRuleByEntityID(dayShiftMarker.EntityID, transaction)
            ' Entities without automatic days get the open variants of the close types, so a close
            ' also starts the next day. Passing False for OverrideMarkerType keeps the client's
            ' type.
            If OverrideMarkerType AndAlso dayRule.Type = MxDayRule.RuleType.NoAutoDay Then
                If dayShiftMarker.MarkerType = MxDayShiftMarker.MxMarkerType.CloseMarker Then
                    dayShiftMarker.MarkerType = MxDayShiftMarker.MxMarkerType.CloseOpenMarker
                ElseIf dayShiftMarker.MarkerType = MxDayShiftMarker.MxMarkerType.NextBusinessDayMarker Then
                    dayShiftMarker.MarkerType = MxDayShiftMarker.MxMarkerType.NextOpenMarker
                End If
            End If

            If dayRule.Type = MxDayRule.RuleType.AutoDay Then
                If dayShiftMarker.MarkerType = MxDayShiftMarker.MxMarkerType.NextBusinessDayMarker Then
                    ' ** MMS-326 Auto Day Marker support, add day end marker by following
                    ' Auto Day Rule for aligning day markers to close business day
                    If ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.ConfigurationRoundupMarkerForRuletypeAutodayEnabled, dayRule.EntityID) = True Then

                        defaultConvertedMarkerDateTime = dayShiftMarker.PosCalendarDay.AddHours(dayRule.MarkerOffset)
                        maxGraceMinutes = ConfigurationService.GetConfigurationInteger(ConfigurationEnum.ConfigurationRoundupMarkerForRuletypeAutodayGraceMinutes, dayRule.EntityID)

                        ' Example: PosCalendarDay day 9, MarkerOffset 6, grace 30 minutes. A
                        ' marker at 07:00 on day 9 is past 06:30, so a NextOpenMarker copy is
                        ' inserted at 07:00. The original then moves to 06:00 and is renamed. A
                        ' marker at 06:20 is stored unchanged. The copy is inserted before the
                        ' time changes, so it keeps the client's time.
                        If dayShiftMarker.MarkerDateTime > defaultConvertedMarkerDateTime.AddMinutes(maxGraceMinutes) Then

                            ' change the original day marker (PosCalendarDay day close marker) to a
                            ' non-trading day/shift next open day marker and override the type option 
                            ' because otherwise originally a day close marker will be stored as a regular
                            ' or close opern marker(store data as the client passes in)
                            InsertDayShiftMarker(GetMarkerConvertToInfo(dayShiftMarker), ExclusionRange, False, transaction)

                            ' get back the postocalendarday as Marker DateTime
                            dayShiftMarker.MarkerDateTime = defaultConvertedMarkerDateTime
                            dayShiftMarker.Description = fixingMarkerDescription
                        End If
                    End If
                End If
            End If

            ' Configuration value selected by number. When it is on, the insert rejects markers
            ' for closed periods by throwing, which rolls everything back.
            Dim doCheck As Boolean = ConfigurationService.GetConfigurationBoolean(CType(91502, ConfigurationEnum), dayShiftMarker.EntityID)
            InsertDayShiftMarker(dayShiftMarker, ExclusionRange, doCheck, transaction) 'Attach an Exclusion Range to create new Trading Days


            ' An ID of zero means nothing was stored, for example a marker at the SQL minimum
            ' datetime. In that case no days are rebuilt.
            If dayShiftMarker.MXDayShiftMarkerID > 0 Then
                If dayShiftMarker.IsDayMarkerType Then
                    ' Day markers rebuild the days around the marker time. Passing the same start
                    ' and end leaves the extent of the rebuild to RebuildDaysAndDayShifts.
                    RebuildDaysAndDayShifts(dayShiftMarker.EntityID, dayShiftMarker.MarkerDateTime, dayShiftMarker.MarkerDateTime, transaction)
                ElseIf dayShiftMarker.MarkerType = 1 OrElse dayShiftMarker.MarkerType = 2 Then
                    Dim dayList = ListDaysByTime(dayShiftMarker.EntityID, dayShiftMarker.MarkerDateTime, transaction)
                    For Each mxDay In dayList
                        RebuildDayShiftsForOneDay(mxDay, dayRule, transaction)
                    Next
                End If
            End If

            DataUtility.CommitTransaction(transaction)
        Catch ex As Exception

            DataUtility.RollbackTransaction(transaction)

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Sent after the Try block, so the message goes out only once the transaction has ended.
        ' It is also reached when an error was swallowed by the policy.
        SendBusinessDayChangedMessage(dayShiftMarker)

        Return dayShiftMarker.MXDayShiftMarkerID
    End Function

    ''' <summary>
    ''' Queues a business-day-changed message with the entity and the marker's PosCalendarDay. This
    ''' happens only for stored day-type markers, and only when the entity has the message enabled.
    ''' </summary>
    Private Shared Sub SendBusinessDayChangedMessage(ByVal dayShiftMarker As MxDayShiftMarker)
        If dayShiftMarker.MXDayShiftMarkerID > 0 AndAlso dayShiftMarker.IsDayMarkerType Then
            If ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.ConfigurationBusinessDayChangedMessageEnabled, dayShiftMarker.EntityID) Then
                Dim businessDayChangedMessage As New BusinessDayChangedMessage(CInt(dayShiftMarker.EntityID), dayShiftMarker.PosCalendarDay)
                businessDayChangedMessage.Send(MessagePriority.Normal)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Convert the input dayShiftMarker information into another MxDayShiftMarker in order to create a New Next Open Marker if the dayShiftMarker is Day Markers
    ''' </summary>
    ''' <param name="dayShiftMarker">A MxDayShiftMarker instance with original dayshiftmarker information</param>
    ''' <returns>A MxDayShiftMarker instance with new day close marker type information </returns>
    ''' <remarks>If the dayshiftmarker is already a Nextopen marker skip the conversion. Otherwise convert the marker type to day close marker</remarks>
    Private Shared Function GetMarkerConvertToInfo(dayShiftMarker As MxDayShiftMarker) As MxDayShiftMarker
        ' Close markers become CloseOpenMarker and next-business-day markers become
        ' NextOpenMarker. Any other type keeps its value.
        Dim convertToMarker As New MxDayShiftMarker(dayShiftMarker)

        Select Case convertToMarker.MarkerType
            ' Close marker > Close open marker
            Case MxDayShiftMarker.MxMarkerType.CloseMarker
                convertToMarker.MarkerType = MxDayShiftMarker.MxMarkerType.CloseOpenMarker
                ' Next business day marker > Next open marker
            Case MxDayShiftMarker.MxMarkerType.NextBusinessDayMarker
                convertToMarker.MarkerType = MxDayShiftMarker.MxMarkerType.NextOpenMarker
        End Select

        Return convertToMarker
    End Function

#Region "Labour Support"
    ''' <summary>
    ''' Opens a cashier shift with its close set to the SQL maximum datetime, and returns the new
    ''' shift ID. When settlement by cashier shift is on and a shift with the same clerk, number and
    ''' open time exists, nothing is inserted and 0 is returned. A swallowed error also returns 0.
    ''' </summary>
    Public Shared Function OpenCashierShift(entityId As Long,
                                            clerkId As Integer,
                                            clerkName As String,
                                            registerId As Integer,
                                            shiftOpen As DateTime,
                                            shiftnumber As Long,
                                            title As String,
                                            description As String,
                                            source As String,
                                            businessDay As DateTime,
                                            configurationCashManagementProcessSettlementByCashierShift As Boolean,
                                            Optional transaction As SqlClient.SqlTransaction = Nothing) As Long

        Dim mxShiftId As Long = 0

        Try
            ' OrElse skips the duplicate query entirely when the settlement setting is off, so
            ' duplicates are only checked under that setting.
            If Not configurationCashManagementProcessSettlementByCashierShift OrElse
                Not IsShiftDuplicate(entityId, shiftOpen, clerkId, shiftnumber) Then

                ' Configuration is on but not duplicate shift
                ' Configuration is off
                MXShiftData.qryMMSMXShift_Insert(entityId,
                                                 ShiftType:=MxShift.MxShiftType.Cashier,
                                                 shiftnumber:=shiftnumber,
                                                 shiftOpen:=shiftOpen,
                                                 shiftClose:=MxConstants.SQL_MAXDATETIME,
                                                 title:=title,
                                                 description:=description,
                                                 exportComplete:=BitUtil.Off,
                                                 accountsExportComplete:=BitUtil.Off,
                                                 source:=source,
                                                 authorisedBy:=String.Empty,
                                                 registerId:=registerId,
                                                 clerkId:=clerkId,
                                                 clerkName:=clerkName,
                                                 businessDay:=businessDay,
                                                 mxShiftId:=mxShiftId,
                                                 transaction:=transaction)
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return mxShiftId
    End Function

    ''' <summary>
    ''' A shift counts as a duplicate when the query finds at least one shift for the entity, clerk,
    ''' shift number and open time.
    ''' </summary>
    Private Shared Function IsShiftDuplicate(entityID As Long, shiftOpen As DateTime, clerkID As Integer, shiftNumber As Long) As Boolean
        Return MXShiftData.qryMMSMXShift_CheckForDuplicateShift_Scalar(entityID, clerkID, shiftNumber, shiftOpen) > 0
    End Function

    ''' <summary>
    ''' Closes the clerk's open shift on a register at shiftClose and returns the affected shift ID
    ''' reported by the query. It returns 0 when the query reports none or an error was swallowed.
    ''' </summary>
    Public Shared Function CloseCashierShift(entityId As Long,
                                             clerkId As Integer,
                                             clerkName As String,
                                             registerId As Integer,
                                             shiftClose As DateTime,
                                             Optional transaction As SqlClient.SqlTransaction = Nothing) As Long

        Dim mxShiftId As Long = 0

        Try
            ' Configuration off
            ' Configuration is on and No open shift
            MXShiftData.qryMMSMXShift_Close(entityId,
                                            clerkId,
                                            clerkName,
                                            registerId,
                                            shiftClose,
                                            mxShiftId,
                                            transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return mxShiftId
    End Function

    ''' <summary>
    ''' Closes a specific cashier shift identified by calendar day, clerk and shift number. The
    ''' returned ID is 0 when nothing was reported or an error was swallowed.
    ''' </summary>
    Public Shared Function CloseCashierShiftByEntityDateClerkShift(entityID As Long,
                                             calendarday As Date,
                                             clerkId As Integer,
                                             shiftNumber As Long,
                                             shiftClose As DateTime,
                                             Optional transaction As SqlClient.SqlTransaction = Nothing) As Long

        Dim mxShiftId As Long = 0

        Try
            ' Configuration is on and No open shift
            MXShiftData.qryMMSMXShift_CloseCashierShiftByEntityDateClerkShift( _
                entityID, calendarday, clerkId, shiftNumber, shiftClose,
                                            mxShiftId,
                                            transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return mxShiftId
    End Function

    ''' <summary>
    ''' Closes the clerk's earliest open shift. The query also reports how many open shifts it saw,
    ''' through numberOfOpenShifts, so callers can decide whether more closes are needed.
    ''' </summary>
    Public Shared Function CloseEarliestCashierShift(entityId As Long,
                                                     clerkId As Integer,
                                                     clerkName As String,
                                                     shiftClose As DateTime,
                                                     ByRef numberOfOpenShifts As Integer,
                                                     Optional transaction As SqlClient.SqlTransaction = Nothing) As Long

        Dim mxShiftId As Long = 0

        Try
            ' Configurationis on and There are multiple open shifts
            MXShiftData.qryMMSMXShift_CloseEarliestOpenShift(entityId,
                                                             clerkId,
                                                             clerkName,
                                                             shiftClose,
                                                             mxShiftId,
                                                             numberOfOpenShifts:=numberOfOpenShifts,
                                                             transaction:=transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return mxShiftId
    End Function

    ''' <summary>
    ''' Sets a new close time on one shift and returns the query's result. It returns -1 when an
    ''' error is swallowed, so -1 cannot be told apart from a query that reports -1.
    ''' </summary>
    Public Shared Function UpdateShiftClose(mXShiftID As Long,
                                            shiftClose As DateTime,
                                            Optional transaction As SqlClient.SqlTransaction = Nothing) As Integer

        Dim outcome As Integer = -1

        Try
            outcome = MXShiftData.qryMMSMXShift_UpdateShiftClose(mXShiftID, shiftClose, transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return outcome
    End Function

    ''' <summary>
    ''' Deletes the clerk's open cashier shifts between dayOpen and dayClose and returns the query's
    ''' outcome, or -1 when an error is swallowed.
    ''' </summary>
    Public Shared Function DeleteCashierOpenShifts(entityID As Long,
                                         dayOpen As DateTime,
                                         dayClose As DateTime,
                                         clerkID As Integer,
                                         clerkName As String,
                                         Optional transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim outcome As Integer = -1

        Try
            outcome = MXShiftData.qryMMSMXShift_DeleteCashierOpenShifts(entityID, dayOpen, dayClose, clerkID, clerkName, transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return outcome
    End Function

    ''' <summary>
    ''' Inserts a Shift Close entry and returns the MxShiftId;
    ''' 
    ''' Also closes any Shift Open entry for the same Clerk Id and Shift Type;
    ''' and ensures contiguity.
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="registerID"></param>
    ''' <param name="clerkID"></param>
    ''' <param name="clerkName"></param>
    ''' <param name="shiftClose"></param>
    ''' <param name="shiftType"></param>
    ''' <param name="title"></param>
    ''' <param name="description"></param>
    ''' <param name="source"></param>
    ''' <param name="businessDay"></param>
    ''' <param name="transaction"></param>
    ''' <returns>Shift Id</returns>
    Public Shared Function InsertClose(ByVal entityID As Long,
                                       ByVal registerID As Integer,
                                       ByVal clerkID As Integer,
                                       ByVal clerkName As String,
                                       ByVal shiftClose As DateTime,
                                       ByVal shiftType As MxShift.MxShiftType,
                                       ByVal title As String,
                                       ByVal description As String,
                                       ByVal source As String,
                                       ByVal businessDay As DateTime,
                                       Optional transaction As SqlClient.SqlTransaction = Nothing) As Long

        Dim mxShiftId As Long

        ' Cashier closes always use shift number 0 here. Callers that need a specific number call
        ' InsertCashierClose directly.
        Select Case shiftType
            Case MxShift.MxShiftType.Cashier
                mxShiftId = InsertCashierClose(entityID,
                                               registerID,
                                               clerkID,
                                               clerkName,
                                               shiftClose,
                                               shiftnumber:=0,
                                               title:=title,
                                               description:=description,
                                               source:=source,
                                               businessDay:=businessDay,
                                               transaction:=transaction)
            Case MxShift.MxShiftType.Register
                mxShiftId = InsertRegisterClose(entityID,
                                               registerID,
                                               clerkID,
                                               clerkName,
                                               shiftClose,
                                               title:=title,
                                               description:=description,
                                               source:=source,
                                               businessDay:=businessDay,
                                               transaction:=transaction)
            ' Any other shift type writes nothing. It logs a warning with the numeric and named
            ' value, and returns 0 as the shift ID.
            Case Else
                MxLogger.LogWarning(
                    MxLogger.LogCategory.Application,
                    MxLogger.EventId.GeneralWarning,
                    0,
                    "MX Shift Close",
                    Nothing,
                    "Invalid close type:[{0}:{1}]",
                    {shiftType, shiftType.ToString}
                    )
                mxShiftId = 0
        End Select

        Return mxShiftId

    End Function

    ''' <summary>
    ''' Inserts a Cashier Shift Close entry and returns the MxShiftId;
    ''' 
    ''' Also closes any Shift Open entry for the same Clerk Id and Shift Type;
    ''' and ensures contiguity.
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="clerkID"></param>
    ''' <param name="clerkName"></param>
    ''' <param name="shiftClose"></param>
    ''' <param name="transaction"></param>
    ''' <returns>Shift Id</returns>
    Public Shared Function InsertCashierClose(entityID As Long,
                                              registerID As Integer,
                                              clerkID As Integer,
                                              clerkName As String,
                                              shiftClose As DateTime,
                                              shiftnumber As Long,
                                              title As String,
                                              description As String,
                                              source As String,
                                              businessDay As DateTime,
                                              Optional transaction As SqlClient.SqlTransaction = Nothing) As Long

        ' Passes every argument to the cashier-close insert query and returns the shift ID it
        ' writes back. It returns 0 if none is written back or the error is swallowed.
        Dim mxShiftId As Long = 0

        Try
            MXShiftData.qryMMSMXShift_InsertCashierClose(
                entityID, registerID, clerkID, clerkName, shiftClose,
                                                ShiftType:=MxShift.MxShiftType.Cashier,
                                                shiftnumber:=shiftnumber,
                                                title:=title, description:=description, source:=source, businessDay:=businessDay,
                                                mxShiftId:=mxShiftId,
                                                transaction:=transaction)


        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return mxShiftId

    End Function

    ''' <summary>
    ''' Same as InsertCashierClose but passes daySpan to the query, which receives the number of
    ''' days the close applies to. It returns 0 when no ID comes back.
    ''' </summary>
    Public Shared Function InsertCashierCloseOverMultipleDays(entityID As Long,
                                                          registerID As Integer,
                                                          clerkID As Integer,
                                                          clerkName As String,
                                                          shiftClose As DateTime,
                                                          title As String,
                                                          description As String,
                                                          source As String,
                                                          daySpan As Integer,
                                                          businessDay As DateTime,
                                                          Optional transaction As SqlClient.SqlTransaction = Nothing) As Long

        Dim mxShiftId As Long = 0

        Try
            MXShiftData.qryMMSMXShift_InsertCashierCloseOverMultipleDays(
                entityID, registerID, clerkID, clerkName, shiftClose,
                                                ShiftType:=MxShift.MxShiftType.Cashier,
                                                title:=title, description:=description, source:=source, daySpan:=daySpan, businessDay:=businessDay,
                                                mxShiftId:=mxShiftId,
                                                transaction:=transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return mxShiftId

    End Function

    ''' <summary>
    ''' Creates a Shift Close entry for a Register Type Shift and returns the MxShiftId
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="registerID"></param>
    ''' <param name="clerkID"></param>
    ''' <param name="clerkName"></param>
    ''' <param name="shiftClose"></param>
    ''' <param name="transaction"></param>
    ''' <returns>MxShiftId</returns>
    Public Shared Function InsertRegisterClose(entityID As Long,
                                               registerID As Integer,
                                               clerkID As Integer,
                                               clerkName As String,
                                               shiftClose As DateTime,
                                               title As String,
                                               description As String,
                                               source As String,
                                               businessDay As DateTime,
                                               Optional transaction As SqlClient.SqlTransaction = Nothing) As Long

        ' Passes every argument to the register-close insert query with the shift type fixed to
        ' Register. It returns 0 when no ID comes back.
        Dim mxShiftId As Long = 0

        Try
            MXShiftData.qryMMSMXShift_InsertRegisterClose(entityID, registerID, clerkID, clerkName, shiftClose,
                                                          ShiftType:=MxShift.MxShiftType.Register,
                                                          title:=title, description:=description, source:=source, businessDay:=businessDay,
                                                          mxShiftId:=mxShiftId,
                                                          transaction:=transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return mxShiftId

    End Function

    Public Shared Function GetByShiftID(mxShiftID As Long, Optional transaction As SqlClient.SqlTransaction = Nothing) As MxShift
        Dim returnValue As MxShift = Nothing

        Try
            ' Only the first row is read. Nothing is returned when the ID is not found or an error
            ' is swallowed.
            Using reader As IDataReader = MXShiftData.qryMMSMXShift_GetByShiftID_Reader(mxShiftID, transaction)
                If reader.Read Then
                    returnValue = New MxShift(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Returns the Shift for the combination of Entity Id, Clerk Id and Shift Close
    ''' or Nothing if not found;
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="clerkID"></param>
    ''' <returns>The Shift</returns>
    Public Shared Function GetByEntityIDByClerkIDByShiftClose(entityID As Long, clerkID As Long, shiftClose As DateTime) As MxShift
        Dim returnValue As MxShift = Nothing

        Try
            ' Builds the shift from the first matching row only. No transaction is passed, so the
            ' lookup runs on its own connection.
            Using reader As IDataReader = MXShiftData.qryMMSMXShift_ByEntityIDByClerkIDByShiftClose_Reader(entityID, clerkID, shiftClose)
                If reader.Read Then
                    returnValue = New MxShift(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    Public Shared Function ListOpenCashierShifts(entityID As Long, businessDay As DateTime, openDate As DateTime, closeDate As DateTime, Optional useBusinessDayLogic As Boolean = False, Optional transaction As SqlClient.SqlTransaction = Nothing) As MxShiftList
        ' Nothing is returned, not an empty list, when an error is swallowed, so callers must
        ' check for Nothing.
        Dim returnValue As MxShiftList = Nothing

        Try
            If useBusinessDayLogic Then 'Since the tradingday logic will be internal to the service, we need to set the openDate to = to the businessday passed in. For other operations enter dates are not BusinessDay but elapsed-time
                openDate = businessDay
            End If
            Using reader As IDataReader = MXShiftData.qryMMSMXShift_ListOpenShiftsForDay_Reader(entityID, openDate, closeDate, MxShift.MxShiftType.Cashier, useBusinessDayLogic, transaction)
                returnValue = New MxShiftList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    Public Shared Function ListOpenShiftsForDayByCashDeposit(entityID As Long, openDate As DateTime, closeDate As DateTime, Optional transaction As SqlClient.SqlTransaction = Nothing) As MxShiftList
        Dim returnValue As MxShiftList = Nothing

        Try
            ' Lists open cashier shifts through the cash-deposit query for the given time span. It
            ' returns Nothing when an error is swallowed.
            Using reader As IDataReader = MXShiftData.qryMMSMXShift_ListOpenShiftsForDayByCashDeposit_Reader(entityID, openDate, closeDate, MxShift.MxShiftType.Cashier, transaction)
                returnValue = New MxShiftList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    Public Shared Function CountOpenShiftByUserId(entityID As Long, openDate As DateTime, closeDate As DateTime, userID As Long, Optional transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = 0

        Try
            ' Counts open cashier shifts for one user in the time span. A swallowed error returns
            ' 0, which looks the same as "no open shifts".
            returnValue = MXShiftData.qryMMSMXShift_CountOpenShiftByUserId_Scalar(entityID, openDate, closeDate, MxShift.MxShiftType.Cashier, userID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    Public Shared Function CountOpenCashierShiftByEntityDate(entityID As Long, calendarday As DateTime, Optional transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = 0

        Try
            ' Counts open cashier shifts on one calendar day, returning 0 when an error is
            ' swallowed.
            returnValue = MXShiftData.qryMMSMXShift_CountOpenCashierShiftByEntityDate_Scalar(entityID, calendarday, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Workflow step that closes the business day. It finds the trading day of the workflow start
    ''' time and adds a NextBusinessDayMarker at the entity's current local time. OverrideMarkerType
    ''' is True, so a NoAutoDay rule turns it into a NextOpenMarker, and AutoDay rounding may apply.
    ''' </summary>
    Public Shared Function WorkFlowEndOfDayMarker(entityId As Long, workflowStartdate As DateTime) As Integer
        Dim currentTime As DateTime
        Dim businessDay As DateTime

        currentTime = EntityService.GetLocalEntityTime(entityId)
        businessDay = MXDayService.GetCalendarDayForTradingTime(entityId, workflowStartdate)

        If businessDay = MxConstants.DATETIME_NULL Then
            'No Trading day associate with the specified Date for this EntityId
            Return ActivityCompletionStatusType.Failure
        Else
            ' Success requires a positive marker ID. A zero ID from a skipped insert, or a
            ' swallowed error, reports Failure.
            If AddDayShiftMarker(New MxDayShiftMarker(MxDayShiftMarker:=0, MarkerType:=MxDayShiftMarker.MxMarkerType.NextBusinessDayMarker,
                                                      EntityID:=entityId, Description:="WorkflowDayClose",
                                                      MarkerDateTime:=currentTime, PosCalendarDay:=businessDay,
                                                      Source:=MxDayShiftMarker.MxMarkerSource.WorkFlow.ToString(),
                                                      RegisterID:=0), True) > 0 Then
                Return ActivityCompletionStatusType.SuccessForward
            End If
            Return ActivityCompletionStatusType.Failure
        End If
    End Function

    ''' <summary>
    ''' Succeeds once the trading day containing the workflow start has a real close time instead of
    ''' the SQL maximum datetime, meaning an end-of-day marker has closed it.
    ''' </summary>
    Public Shared Function WorkFlowEndOfDayMarkerCheck(entityId As Long, workflowStartdate As DateTime) As Integer
        Dim mxday As MxDay
        mxday = MXDayService.RetrieveTradingDayInfoForTradingTime(entityId, workflowStartdate, True)
        If mxday.DayClose <> MxConstants.SQL_MAXDATETIME Then
            Return ActivityCompletionStatusType.SuccessForward
        Else
            Return ActivityCompletionStatusType.Failure
        End If
    End Function

    ''' <summary>
    ''' Passes the entity and business day directly to the data query, with no error handling or
    ''' transaction.
    ''' </summary>
    Public Shared Sub ClosePreviousDayWorkflow(entityId As Long, businessDay As DateTime)
        MXShiftData.qryClosePreviousDayWorkFlow(entityId, businessDay)
    End Sub

#End Region

#End Region

#Region "Private"

#Region "Checks and generates days/shifts and day markers"

    ''' <summary>
    ''' Starts at DateTime.MinValue and lets the query overwrite it through its argument. MinValue
    ''' therefore comes back when the entity has no day marker or the query fails with a swallowed
    ''' error.
    ''' </summary>
    Private Shared Function GetLastDayMarkerDateByEntityID(ByVal entityID As Long) As DateTime
        Dim lastDayMarkerDate As DateTime

        lastDayMarkerDate = DateTime.MinValue

        Try
            MxDayData.qryMMSMXDayShiftMarker_GetLastDayMarkerDate(entityID, lastDayMarkerDate)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return lastDayMarkerDate
    End Function

    ''' <summary>
    ''' Builds an automatic marker for the date part of day at the rule's start hour and minute,
    ''' with seconds at zero. For example, day 9 at 15:30 with StartTime 05:45 gives 05:45:00 on day
    ''' 9. PosCalendarDay stays at the null constant, so assigning the calendar day is left to the
    ''' rebuild.
    ''' </summary>
    Private Shared Sub GenerateSingleDayMarker(ByVal day As DateTime, ByVal rule As MxDayRule, ByVal transaction As SqlClient.SqlTransaction)
        Dim dayShiftMarker As MxDayShiftMarker
        Dim MarkerTime As DateTime
        Dim checkPeriodClose As Boolean

        MarkerTime = New DateTime(day.Year, day.Month, day.Day, rule.StartTime.Hour, rule.StartTime.Minute, 0)
        checkPeriodClose = ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.ConfigurationCashManagementProcessSettlementByCashierShift, rule.EntityID)

        dayShiftMarker = New MxDayShiftMarker(MxDayShiftMarker:=0, MarkerType:=rule.MarkerType, EntityID:=rule.EntityID, Description:=String.Empty, MarkerDateTime:=MarkerTime, PosCalendarDay:=MxConstants.DATETIME_NULL, Source:="Auto Generated", RegisterID:=0)
        InsertDayShiftMarker(dayShiftMarker, ExclusionRange, checkPeriodClose, transaction) 'Attach an Exclusion Range to Exclude regeneration of Trading Days
    End Sub

    ''' <summary>
    ''' Parses the selection and returns the day data for it, or an error document when the entity
    ''' ID or business date is missing or invalid.
    ''' </summary>
    Private Shared Function GetData(ByVal request As BusinessObjects.MarkerRequestDocument) As MarkerResponseDocument
        Dim entityId As Long
        Dim calendarDay As DateTime

        If Not ExtractSelection(request, entityId, calendarDay) Then
            Return MarkerResponseDocument.SimpleError("Error in selection arguments")
        End If

        Return GetData(entityId, calendarDay)
    End Function

    ''' <summary>
    ''' Needs a valid selection plus "markers" and "shifts" arguments. It replaces the stored data
    ''' for the selected day, then answers with a fresh read, so the client sees what was actually
    ''' stored.
    ''' </summary>
    Private Shared Function UpdateData(ByVal request As BusinessObjects.MarkerRequestDocument) As MarkerResponseDocument
        Dim entityId As Long
        Dim calendarDay As DateTime

        If Not ExtractSelection(request, entityId, calendarDay) Then
            Return MarkerResponseDocument.SimpleError("Error in selection arguments")
        End If
        If request.GetArgument("markers") Is Nothing OrElse request.GetArgument("shifts") Is Nothing Then
            Return MarkerResponseDocument.SimpleError("Missing markers or shifts")
        End If
        UpdateData(entityId, calendarDay, request.GetArgument("markers").ChildNodes, request.GetArgument("shifts").ChildNodes)

        Return GetData(entityId, calendarDay)
    End Function

    ''' <summary>
    ''' Reads the "selection" argument's EntityId and BusinessDate attributes, returning False if
    ''' either is absent or fails to parse. Output values are only meaningful when it returns True.
    ''' </summary>
    Private Shared Function ExtractSelection(ByVal request As BusinessObjects.MarkerRequestDocument, ByRef entityId As Long, ByRef calendarDay As DateTime) As Boolean
        Dim membersNode As XmlNode

        membersNode = request.GetArgument("selection")
        If membersNode Is Nothing OrElse membersNode.Attributes("EntityId") Is Nothing OrElse membersNode.Attributes("BusinessDate") Is Nothing Then
            Return False
        End If
        If Not Long.TryParse(membersNode.Attributes("EntityId").Value, entityId) OrElse Not DateTime.TryParse(membersNode.Attributes("BusinessDate").Value, calendarDay) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Replaces everything for the period around one calendar day in one ReadCommitted transaction.
    ''' It deletes the period's days and shifts, inserts the posted markers, rebuilds the days, then
    ''' replaces the shifts with the posted ones. The order matters, because the days must exist
    ''' before shifts are reinserted against the same range.
    ''' </summary>
    Private Shared Sub UpdateData(ByVal entityId As Long, ByVal calendarDay As DateTime, ByVal markerNodes As XmlNodeList, ByVal shiftNodes As XmlNodeList)
        Dim transaction As SqlClient.SqlTransaction
        Dim periodOpen, periodClose As DateTime
        transaction = DataUtility.BeginTransaction(String.Empty, IsolationLevel.ReadCommitted)
        Try
            periodOpen = DateTime.MinValue : periodClose = DateTime.MaxValue
            ' The period bounds start as MinValue and MaxValue and are passed by reference to the
            ' list query. The deletes and rebuild below use whatever values come back, so
            ' open-ended defaults would widen them to everything.
            ListDaysByCalendarDay(entityId, calendarDay, periodOpen, periodClose)

            DeleteDayShiftInfo(entityId, periodOpen, periodClose, transaction)

            For Each dayshiftmarkerNode As XmlNode In markerNodes
                ' Each posted marker has its PosCalendarDay cleared, so the rebuild decides the
                ' calendar day again. The period-close check is off for these inserts.
                InsertDayShiftMarker(New MxDayShiftMarker(dayshiftmarkerNode) With {.PosCalendarDay = MxConstants.DATE_NULL}, ExclusionRange, False, transaction)
            Next
            ' The rebuild is widened by one day on each side, so days that straddle the period
            ' edges are rebuilt together with the posted markers.
            RebuildDaysAndDayShifts(entityId, periodOpen.AddDays(-1), periodClose.AddDays(1), transaction)

            ' Shifts are deleted after the rebuild and before reinsertion, so only the shifts
            ' posted by the client remain in the period.
            DeleteShiftsByDateRange(entityId, periodOpen, periodClose, transaction)
            For Each shiftNode As XmlNode In shiftNodes
                InsertShift(New MxShift(shiftNode), transaction)
            Next

            DataUtility.CommitTransaction(transaction)
        Catch ex As Exception
            DataUtility.RollbackTransaction(transaction)

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds the response with a selection node and four sections: days, day shifts, markers and
    ''' shifts. All sections cover the period found for the calendar day. On an error, Success is
    ''' False and the message is set, and the sections added so far stay in the document.
    ''' </summary>
    Private Shared Function GetData(ByVal entityID As Long, ByVal calendarDate As DateTime) As MarkerResponseDocument
        Dim responseDocument As MarkerResponseDocument
        Dim selection As XmlNode
        Dim startDay As New DateTime
        Dim endDay As New DateTime
        Dim days As MxDayList
        Dim daysXmlNode As XmlNode
        Dim dayShifts As MxDayShiftList
        Dim dayShiftsXmlNode As XmlNode
        Dim markers As MxDayShiftMarkerList
        Dim markersXmlNode As XmlNode
        Dim shifts As MxShiftList
        Dim shiftsXmlNode As XmlNode
        Dim dayXmlNode As XmlNode
        Dim dayShiftXmlNode As XmlNode
        Dim markerXmlNode As XmlNode

        responseDocument = New MarkerResponseDocument

        Try
            selection = responseDocument.AddReturn("selection")
            selection.Attributes.Append(XmlUtilities.CreateAttribute(responseDocument, "EntityID", entityID.ToString))
            selection.Attributes.Append(XmlUtilities.CreateAttribute(responseDocument, "BusinessDate", calendarDate.ToString(FullDateTimeFormat)))

            'first do days
            startDay = DateTime.MinValue : endDay = DateTime.MaxValue
            ' Days are read first because this call fills startDay and endDay by reference. Every
            ' later query and the StartDate/EndDate attributes use those bounds.
            days = ListDaysByCalendarDay(entityID, calendarDate, startDay, endDay)

            daysXmlNode = responseDocument.AddReturn("days")
            For Each day As MxDay In days
                dayXmlNode = day.ToXmlNode(responseDocument, "day", FullDateTimeFormat)
                daysXmlNode.AppendChild(dayXmlNode)
            Next

            'now do dayshifts
            dayShifts = ListDayShiftsByEntityDates(entityID, startDay, endDay)

            'add day start and end to selection node
            selection.Attributes.Append(XmlUtilities.CreateAttribute(responseDocument, "StartDate", startDay.ToString(FullDateTimeFormat)))
            selection.Attributes.Append(XmlUtilities.CreateAttribute(responseDocument, "EndDate", endDay.ToString(FullDateTimeFormat)))

            dayShiftsXmlNode = responseDocument.AddReturn("dayShifts")
            For Each dayShift As MxDayShift In dayShifts
                dayShiftXmlNode = dayShift.ToXmlNode(responseDocument, "dayShift", FullDateTimeFormat)
                dayShiftsXmlNode.AppendChild(dayShiftXmlNode)
            Next

            'do old markers
            markers = ListdayShiftMarkersByEntityDates(entityID, startDay, endDay, Nothing)

            markersXmlNode = responseDocument.AddReturn("markers")
            For Each marker As MxDayShiftMarker In markers
                markerXmlNode = marker.ToXmlNode(responseDocument, "dayShiftMarker", FullDateTimeFormat)
                markersXmlNode.AppendChild(markerXmlNode)
            Next

            'now do shifts
            shifts = ListShiftsByEntityDates(entityID, startDay, endDay, Nothing)

            shiftsXmlNode = responseDocument.AddReturn("shifts")
            For Each shift As MxShift In shifts
                Dim shiftXmlNode As XmlNode = shift.ToXmlNode(responseDocument, "shift", FullDateTimeFormat)
                shiftsXmlNode.AppendChild(shiftXmlNode)
            Next

            responseDocument.Success = True

        Catch ex As Exception
            responseDocument.Success = False
            responseDocument.Message = ex.Message
        End Try

        Return responseDocument
    End Function

    ''' <summary>
    ''' Deletes the days and shifts of an entity within a time range, inside the caller's
    ''' transaction.
    ''' </summary>
    <Obsolete("Used in MMS_Stores_Marker_Data, this page is not in used")>
    Private Shared Sub DeleteDayShiftInfo(ByVal entityId As Long, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal transaction As SqlClient.SqlTransaction)
        MxDayData.qryMMSMXDayShiftMarker_DeleteDaysAndShiftsByDateRange(entityId, startDate, endDate, transaction)
    End Sub

    ''' <summary>
    ''' Central marker insert. When checkPeriodClose is set, a marker whose PosCalendarDay is on or
    ''' before the last period-closed business day throws MxPeriodCloseException before anything is
    ''' written. The marker time then goes through the period-close exception check. Markers at the
    ''' SQL minimum datetime are silently skipped, so their ID stays unchanged. AddDayShiftMarker
    ''' relies on MXDayShiftMarkerID after this call.
    ''' </summary>
    Private Shared Sub InsertDayShiftMarker(ByVal dayShiftMarker As MxDayShiftMarker, ByVal exclusionRange As Integer, ByVal checkPeriodClose As Boolean, ByVal transaction As SqlClient.SqlTransaction)
        With dayShiftMarker

            If checkPeriodClose Then
                Dim maxPeriodClose = PeriodCloseService.GetMaxPeriodClosedBusinessdayForEntity(.EntityID)

                If maxPeriodClose.HasValue AndAlso .PosCalendarDay <= maxPeriodClose.Value Then
                    Throw New MxPeriodCloseException(String.Format("Closed Period: EntityID: {0} PosCalendarDay: {1:yyyy-MMM-dd}", .EntityID, .PosCalendarDay))
                End If
                PeriodCloseService.PeriodCloseException(.EntityID, .MarkerDateTime, transaction)
            End If

            If .MarkerDateTime <> MxConstants.SQL_MINDATETIME Then
                MxDayData.qryMMSMXDayShiftMarker_Insert(MarkerType:=.MarkerType, EntityID:=.EntityID, Description:=.Description, MarkerDateTime:=.MarkerDateTime, PosCalendarDay:=.PosCalendarDay, Source:=.Source, RegisterID:=.RegisterID, MinutesExclusionRange:=exclusionRange, DayType:=.DayType, mxDayShiftMarkerId:=.MXDayShiftMarkerID, transaction:=transaction)
            End If

        End With
    End Sub

    Private Shared Sub DeleteShiftsByDateRange(ByVal entityId As Long, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal transaction As SqlClient.SqlTransaction)
        MXShiftData.qryMMSMXShift_DeleteByDateRange(entityId, startDate, endDate, transaction)
    End Sub

    ''' <summary>
    ''' Writes a shift with every field from the object, including the export flags and authoriser,
    ''' inside the caller's transaction.
    ''' </summary>
    Private Shared Sub InsertShift(ByVal shift As MxShift, ByVal transaction As SqlClient.SqlTransaction)
        With shift
            MXShiftData.qryMMSMXShift_Insert(EntityId:=.EntityID, ShiftType:=.ShiftType, ShiftNumber:=.ShiftNumber, ShiftOpen:=.ShiftOpen, ShiftClose:=.ShiftClose, Title:=.Title, Description:=.Description, ExportComplete:=.ExportComplete, AccountsExportComplete:=.AccountsExportComplete, Source:=.Source, AuthorisedBy:=.AuthorisedBy, RegisterID:=.RegisterID, ClerkID:=.ClerkID, ClerkName:=.ClerkName, businessDay:=.BusinessDay, MxShiftID:=.MXShiftID, transaction:=transaction)
        End With
    End Sub

    ''' <summary>
    ''' Writes one shift row for a trading day identified by MXDayID, inside the caller's
    ''' transaction.
    ''' </summary>
    Private Shared Sub InsertDayShift(ByVal dayShiftMarker As MxDayShift, ByVal transaction As SqlClient.SqlTransaction)
        With dayShiftMarker
            MxDayData.qryMMSMXDayShift_Insert(MXDayID:=.MXDayID, ShiftType:=.ShiftType, ShiftNumber:=.ShiftNumber, ShiftOpen:=.ShiftOpen, ShiftClose:=.ShiftClose, Title:=.Title, _
                                            Description:=.Description, ExportComplete:=.ExportComplete, AccountsExportComplete:=.AccountsExportComplete, _
                                            Source:=.Source, AuthorisedBy:=.AuthorisedBy, RegisterID:=.RegisterID, ClerkID:=.ClerkID, ClerkName:=.ClerkName, _
                                            MXDayShiftID:=.MXDayShiftID, transaction:=transaction)
        End With
    End Sub

    ''' <summary>
    ''' Returns the first table of the calendar-day query as a day list, and passes the period
    ''' bounds back by reference. Nothing is returned when an error is swallowed.
    ''' </summary>
    Private Shared Function ListDaysByCalendarDay(ByVal entityID As Long, ByVal calendarDay As DateTime, ByRef periodOpen As DateTime, ByRef periodClose As DateTime) As MxDayList
        Dim returnValue As MxDayList
        Dim dataSet As DataSet

        returnValue = Nothing

        Try
            dataSet = MxDayData.qryMMSMXDay_ListByCalendarDay(entityID, calendarDay, periodOpen, periodClose)

            returnValue = New MxDayList(dataSet.Tables(0))
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Lists the trading days between the two times. Nothing is returned when an error is
    ''' swallowed, and PopulateMissingMarkers uses the result without a null check.
    ''' </summary>
    Private Shared Function ListDaysByRange(ByVal entityID As Long, ByVal startDate As DateTime, ByVal endDate As DateTime, transaction As SqlClient.SqlTransaction) As MxDayList
        Dim returnValue As MxDayList
        Dim dataSet As DataSet

        returnValue = Nothing

        Try
            dataSet = MxDayData.qryMMSMXDay_ListByEntityDates(entityID, startDate, endDate, transaction:=transaction)
            returnValue = New MxDayList(dataSet.Tables(0))
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Returns the MxDay that spans the given time.
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="time"></param>
    ''' <param name="transaction"></param>
    ''' <returns></returns>
    Private Shared Function ListDaysByTime(ByVal entityID As Long, ByVal time As DateTime, transaction As SqlClient.SqlTransaction) As MxDayList
        ' Lists the trading days that span one time. AddDayShiftMarker rebuilds the shifts of each
        ' day returned.
        Dim returnValue As MxDayList
        Dim dataSet As DataSet

        returnValue = Nothing

        Try
            dataSet = MxDayData.qryMMSMXDay_ListByEntityAndTime(entityID, time, transaction:=transaction)
            returnValue = New MxDayList(dataSet.Tables(0))
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Title precedence: an explicit marker title, then the configured name at that index, then
    ''' "Shift n". For example, index 3 with two names gives "Shift 3".
    ''' </summary>
    Private Shared Function GetDayShiftTitle(ByVal shiftNames() As String, ByVal index As Integer, ByVal markerTitle As String) As String
        If Not String.IsNullOrEmpty(markerTitle) Then
            Return markerTitle
        ElseIf index < shiftNames.Length Then
            Return shiftNames(index)
        Else
            Return String.Format("Shift {0}", index)
        End If
    End Function

    ''' <summary>
    ''' Without a default title, the weekday name is used, formatted with the current culture.
    ''' </summary>
    Private Shared Function GetDayTitle(ByVal day As DateTime, ByVal defaultTitle As String) As String
        If Not String.IsNullOrEmpty(defaultTitle) Then
            Return defaultTitle
        Else
            Return day.ToString("dddd")
        End If
    End Function

    ''' <summary>
    ''' The reader is disposed by Using after the list is built. No transaction is passed here,
    ''' unlike the shift and marker list methods.
    ''' </summary>
    Private Shared Function ListDayShiftsByEntityDates(ByVal entityID As Long, ByVal startTime As DateTime, ByVal endTime As DateTime) As MxDayShiftList
        Dim returnValue As MxDayShiftList
        Dim reader As IDataReader

        returnValue = Nothing

        Try
            reader = MxDayData.qryMMSMXDayShift_ListByEntityDates_Reader(entityID, startTime, endTime)
            Using reader
                returnValue = New MxDayShiftList(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Lists shifts in the time range, optionally inside the caller's transaction. It returns
    ''' Nothing when an error is swallowed.
    ''' </summary>
    Public Shared Function ListShiftsByEntityDates(ByVal entityID As Long, ByVal startTime As DateTime, ByVal endTime As DateTime, Optional transaction As SqlClient.SqlTransaction = Nothing) As MxShiftList
        Dim returnValue As MxShiftList
        Dim reader As IDataReader

        returnValue = Nothing

        Try
            reader = MXShiftData.qryMMSMXShift_ListByEntityDates_Reader(entityID, startTime, endTime, transaction)
            Using reader
                returnValue = New MxShiftList(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Lists markers of every type in the time range, optionally inside the caller's transaction.
    ''' It returns Nothing when an error is swallowed.
    ''' </summary>
    Private Shared Function ListdayShiftMarkersByEntityDates(ByVal entityID As Long, ByVal startTime As DateTime, ByVal endTime As DateTime, Optional transaction As SqlClient.SqlTransaction = Nothing) As MxDayShiftMarkerList
        Dim returnValue As MxDayShiftMarkerList
        Dim reader As IDataReader

        returnValue = Nothing

        Try
            reader = MxDayData.qryMMSMXDayShiftMarker_ListByEntityDates_Reader(entityID, startTime, endTime, transaction)
            Using reader
                returnValue = New MxDayShiftMarkerList(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Recreates the days around a marker time from up to three neighbouring day markers (lower,
    ''' mid and upper) and returns the new day IDs. A missing lower bound gives a day open to the
    ''' left. A missing upper bound gives a day open to the right. None at all gives one fully open
    ''' day. With continuous AutoDay and BusinessDayMoveMarkerToCalendarDay, each day takes the
    ''' PosCalendarDay of its starting marker; otherwise it takes that of its ending marker.
    ''' </summary>
    Private Shared Function MaintainDays(ByVal entityId As Long, ByVal markerDate As DateTime, ByVal rule As MxDayRule, ByVal dayType As MxDayRule.DayType, ByVal transaction As SqlClient.SqlTransaction) As List(Of Long)
        Dim returnValues As New List(Of Long)
        Dim dataSet As DataSet
        Dim markerRange As MarkerRange

        dataSet = MxDayData.qryMMSMXDayShiftMarker_SelectDayMarkersByEntityTime(entityID:=entityId, markerDate:=markerDate, markerType:=rule.MarkerType, transaction:=transaction)
        markerRange = New MarkerRange(ServicesUtility.GetFirstRow(dataSet))

        If Not markerRange.LowerBoundExists And Not markerRange.MidBoundExists And Not markerRange.UpperBoundExists Then
            returnValues.Add(CreateOpenDay(transaction, entityId, dayType))
        ElseIf Not markerRange.LowerBoundExists And Not markerRange.MidBoundExists And markerRange.UpperBoundExists Then
            ' Only an upper marker: one day from the SQL minimum up to it. It takes the mid
            ' marker's calendar-day value, as the row returned it.
            returnValues.Add(CreateLeftOpenDay(transaction, entityId, markerRange.UpperMarker, rule, markerRange.MidPosCalendarDay, dayType))
        ElseIf Not markerRange.LowerBoundExists And markerRange.MidBoundExists And Not markerRange.UpperBoundExists Then
            returnValues.Add(CreateLeftOpenDay(transaction, entityId, markerRange.MidMarker, rule, markerRange.MidPosCalendarDay, dayType))
            returnValues.Add(CreateRightOpenDay(transaction, entityId, markerRange.MidMarker, rule, markerRange.MidPosCalendarDay, dayType))
        ElseIf Not markerRange.LowerBoundExists And markerRange.MidBoundExists And markerRange.UpperBoundExists Then
            returnValues.Add(CreateLeftOpenDay(transaction, entityId, markerRange.MidMarker, rule, markerRange.MidPosCalendarDay, dayType))
            returnValues.Add(CreateDay(transaction, entityId, markerRange.MidMarker, markerRange.UpperMarker, markerRange.UpperPosCalendarDay, rule, dayType))
        ElseIf markerRange.LowerBoundExists And Not markerRange.MidBoundExists And Not markerRange.UpperBoundExists Then
            ' Only a lower marker: one day open to the right from it. The calendar-day value comes
            ' from the mid column of the row.
            returnValues.Add(CreateRightOpenDay(transaction, entityId, markerRange.LowerMarker, rule, markerRange.MidPosCalendarDay, dayType))
        ElseIf markerRange.LowerBoundExists And Not markerRange.MidBoundExists And markerRange.UpperBoundExists Then
            returnValues.Add(CreateDay(transaction, entityId, markerRange.LowerMarker, markerRange.UpperMarker, markerRange.UpperPosCalendarDay, rule, dayType))
        ElseIf markerRange.LowerBoundExists And markerRange.MidBoundExists And Not markerRange.UpperBoundExists Then

            If rule.Continuous = MxDayRule.ContinuousType.True AndAlso rule.Type = MxDayRule.RuleType.AutoDay AndAlso rule.CalendarDayRule = MxDayRule.CalendarDayRuleType.BusinessDayMoveMarkerToCalendarDay Then
                returnValues.Add(CreateDay(transaction:=transaction, entityId:=entityId, startTime:=markerRange.LowerMarker, endTime:=markerRange.MidMarker, posCalendarDay:=markerRange.LowerPosCalendarDay, rule:=rule, dayType:=dayType))
                ' The last day is closed at the SQL maximum datetime rather than made open to the
                ' right, so its calendar day stays the mid marker's value.
                returnValues.Add(CreateDay(transaction:=transaction, entityId:=entityId, startTime:=markerRange.MidMarker, endTime:=MxConstants.SQL_MAXDATETIME, posCalendarDay:=markerRange.MidPosCalendarDay, rule:=rule, dayType:=dayType))
            Else
                returnValues.Add(CreateDay(transaction:=transaction, entityId:=entityId, startTime:=markerRange.LowerMarker, endTime:=markerRange.MidMarker, posCalendarDay:=markerRange.MidPosCalendarDay, rule:=rule, dayType:=dayType))
                returnValues.Add(CreateRightOpenDay(transaction:=transaction, entityId:=entityId, startTime:=markerRange.MidMarker, rule:=rule, posCalendarDay:=markerRange.MidPosCalendarDay, dayType:=dayType))
            End If

        ElseIf markerRange.LowerBoundExists And markerRange.MidBoundExists And markerRange.UpperBoundExists Then
            If rule.Continuous = MxDayRule.ContinuousType.True AndAlso rule.Type = MxDayRule.RuleType.AutoDay AndAlso rule.CalendarDayRule = MxDayRule.CalendarDayRuleType.BusinessDayMoveMarkerToCalendarDay Then
                returnValues.Add(CreateDay(transaction:=transaction, entityId:=entityId, startTime:=markerRange.LowerMarker, endTime:=markerRange.MidMarker, posCalendarDay:=markerRange.LowerPosCalendarDay, rule:=rule, dayType:=dayType))
                returnValues.Add(CreateDay(transaction:=transaction, entityId:=entityId, startTime:=markerRange.MidMarker, endTime:=markerRange.UpperMarker, posCalendarDay:=markerRange.MidPosCalendarDay, rule:=rule, dayType:=dayType))
            Else
                returnValues.Add(CreateDay(transaction:=transaction, entityId:=entityId, startTime:=markerRange.LowerMarker, endTime:=markerRange.MidMarker, posCalendarDay:=markerRange.MidPosCalendarDay, rule:=rule, dayType:=dayType))
                returnValues.Add(CreateDay(transaction:=transaction, entityId:=entityId, startTime:=markerRange.MidMarker, endTime:=markerRange.UpperMarker, posCalendarDay:=markerRange.UpperPosCalendarDay, rule:=rule, dayType:=dayType))
            End If
        End If
        Return returnValues
    End Function

    ''' <summary>
    ''' A day spanning the SQL minimum to maximum datetime. Its calendar day is the server's current
    ''' date.
    ''' </summary>
    Private Shared Function CreateOpenDay(ByVal transaction As SqlClient.SqlTransaction, ByVal entityId As Long, ByVal dayType As MxDayRule.DayType) As Long
        Dim posCalendarDay As DateTime

        posCalendarDay = DateTime.Today

        Return InsertDay(transaction, entityId, MxConstants.SQL_MINDATETIME, MxConstants.SQL_MAXDATETIME, posCalendarDay, dayType, "open ended")
    End Function

    ''' <summary>
    ''' Day from the SQL minimum datetime up to endTime. The calendar day depends on the rule.
    ''' PosCalendarDay rule: the PosCalendarDay, unless endTime falls before it, in which case
    ''' endTime's date; so PosCalendarDay 9 with an end at 23:00 on day 8 gives day 8. Otherwise:
    ''' twelve hours before endTime, so an end at 06:00 on day 9 gives day 8.
    ''' </summary>
    Private Shared Function CreateLeftOpenDay(ByVal transaction As SqlClient.SqlTransaction, ByVal entityId As Long, ByVal endTime As DateTime, ByVal rule As MxDayRule, ByVal posCalendarDay As DateTime, ByVal dayType As MxDayRule.DayType, Optional ByVal Title As String = "open") As Long
        Dim calendarDay As DateTime

        Select Case rule.CalendarDayRule
            Case MxDayRule.CalendarDayRuleType.CalendarDayDeterminedByPosCalendarDayValue
                Dim tmpDay As DateTime = posCalendarDay
                If endTime < tmpDay Then
                    calendarDay = endTime.Date
                Else
                    calendarDay = tmpDay
                End If
            Case MxDayRule.CalendarDayRuleType.BusinessDayMoveMarkerToCalendarDay
                If rule.CalendarDayRule.Equals(MxDayRule.CalendarDayRuleType.BusinessDayMoveMarkerToCalendarDay) AndAlso ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.ConfigurationCaptureNightauditMarkerInCalendarday, entityId) Then
                    ' When night-audit markers count in the calendar day, the left-open day
                    ' belongs to the day before the marker's PosCalendarDay.
                    calendarDay = posCalendarDay.Subtract(TimeSpan.FromDays(1))
                Else
                    calendarDay = endTime.AddHours(-12)
                End If
            Case Else
                calendarDay = endTime.AddHours(-12)
        End Select

        Return InsertDay(transaction, entityId, MxConstants.SQL_MINDATETIME, endTime, calendarDay, dayType, Title)
    End Function

    ''' <summary>
    ''' Day from startTime to the SQL maximum datetime. PosCalendarDay rule: the day after
    ''' PosCalendarDay, unless startTime is later, in which case startTime's date; so PosCalendarDay
    ''' 9 with a start at 06:00 on day 10 gives day 10. Otherwise: twelve hours after startTime, so
    ''' a start at 20:00 on day 9 gives day 10.
    ''' </summary>
    Private Shared Function CreateRightOpenDay(ByVal transaction As SqlClient.SqlTransaction, ByVal entityId As Long, ByVal startTime As DateTime, ByVal rule As MxDayRule, ByVal posCalendarDay As DateTime, ByVal dayType As MxDayRule.DayType, Optional ByVal Title As String = "open") As Long
        Dim calendarDay As DateTime

        Select Case rule.CalendarDayRule
            Case MxDayRule.CalendarDayRuleType.CalendarDayDeterminedByPosCalendarDayValue
                Dim tmpDay As DateTime = posCalendarDay.AddDays(1)
                If startTime > tmpDay Then
                    calendarDay = startTime.Date
                Else
                    calendarDay = tmpDay
                End If
            Case Else
                calendarDay = startTime.AddHours(12)
        End Select

        Return InsertDay(transaction, entityId, startTime, MxConstants.SQL_MAXDATETIME, calendarDay, dayType, Title)
    End Function

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="transaction"></param>
    ''' <param name="entityId"></param>
    ''' <param name="startTime"></param>
    ''' <param name="endTime"></param>
    ''' <param name="posCalendarDay">The value of the pos calendar day from the marker.</param>
    ''' <param name="rule"></param>
    ''' <returns></returns>
    Private Shared Function CreateDay(ByVal transaction As SqlClient.SqlTransaction, ByVal entityId As Long, ByVal startTime As DateTime, ByVal endTime As DateTime, ByVal posCalendarDay As DateTime, ByVal rule As MxDayRule, ByVal dayType As MxDayRule.DayType) As Long
        ' The calendar day starts as startTime, so rule types not listed below use the start time.
        Dim calendarDay As DateTime
        Dim calendarDayInHours As Double

        calendarDay = startTime

        Select Case rule.CalendarDayRule
            Case MxDayRule.CalendarDayRuleType.CalendarDayDeterminedByStartTime
                calendarDay = startTime
            Case MxDayRule.CalendarDayRuleType.CalendarDayDeterminedByEndTime
                calendarDay = endTime
            Case MxDayRule.CalendarDayRuleType.CalendarDayDeterminedByStartTimePlusAHalfDayLimitedTo12
                ' Half the day's length, capped at 12 hours. A start at 06:00 on day 9 with an end
                ' 24 hours later gives 18:00 on day 9. A 48-hour day also stops at 12 hours,
                ' giving 18:00 on day 9.
                calendarDayInHours = endTime.Subtract(startTime).TotalHours / 2
                calendarDay = startTime.AddHours(Math.Min(calendarDayInHours, 12))
            Case MxDayRule.CalendarDayRuleType.CalendarDayDeterminedByEndTimeMinusAHalfDayLimitedTo12
                calendarDayInHours = endTime.Subtract(startTime).TotalHours / 2
                ' The same cap, measured back from the end. An end at 06:00 on day 10 after a
                ' 24-hour day gives 18:00 on day 9.
                calendarDay = endTime.AddHours(-Math.Min(calendarDayInHours, 12))
            Case MxDayRule.CalendarDayRuleType.BusinessDayMoveMarkerToCalendarDay, MxDayRule.CalendarDayRuleType.CalendarDayDeterminedByPosCalendarDayValue
                calendarDay = posCalendarDay
        End Select

        Return InsertDay(transaction, entityId, startTime, endTime, calendarDay, dayType)
    End Function

    ''' <summary>
    ''' Replaces any days in the time range with one new day, stores only the date part as its
    ''' calendar day, and writes a trading-day audit entry. Under the setting numbered 100021, daily
    ''' stock processing for the calendar day is reset unless an identical day already existed. An
    ''' identical day means the same open, close and calendar date.
    ''' </summary>
    Private Shared Function InsertDay(ByVal transaction As SqlClient.SqlTransaction, ByVal entityId As Long, ByVal startTime As DateTime, ByVal endTime As DateTime, ByVal calendarDay As DateTime, ByVal dayType As MxDayRule.DayType, Optional ByVal title As String = "") As Long
        '-MMS-16157- ( Also Related to MMS-16626 )
        'Inserting a Trading Day resets the daily stock processing for that day when the day has changed.
        Dim mxDayId As Long
        Dim calendarDayTitle As String
        Dim isDayChanged As Boolean

        ' Treated as changed unless proven otherwise, so every insert counts as a change when the
        ' comparison is skipped.
        isDayChanged = True

        If ConfigurationService.GetConfigurationBoolean(CType(100021, ConfigurationEnum), entityId) Then
            Dim existingDays As MxDayList = MXDayService.RetrieveDaysByRange(entityId, startTime, endTime, transaction)
            ' Must run before the delete below, otherwise the previous day is already gone and
            ' every insert would look like a change.
            If Not existingDays Is Nothing AndAlso existingDays.Count = 1 AndAlso existingDays(0).DayOpen = startTime AndAlso existingDays(0).DayClose = endTime AndAlso existingDays(0).CalendarDay = calendarDay.Date Then
                isDayChanged = False
            End If
        End If

        ' The range is cleared before the insert, so an overlapping older day never sits beside
        ' the new one.
        MxDayData.qryMMSMXDay_DeleteDaysByRange(entityId, startTime, endTime, transaction)

        calendarDayTitle = GetDayTitle(calendarDay.Date, title)
        MxDayData.qryMMSMXDay_Insert(EntityID:=entityId, DayOpen:=startTime, DayClose:=endTime, CalendarDay:=calendarDay.Date, _
                                                Title:=calendarDayTitle, DayType:=dayType, MXDayID:=mxDayId, transaction:=transaction)

        If ConfigurationService.GetConfigurationBoolean(CType(100021, ConfigurationEnum), entityId) Then
            '' added the trade log for MMS-16157, by supporting the insert of a Trading Day in the 
            '' middle of Next Open-Next Open days invokes a business Day Changed for NEW Trading Day.
            If isDayChanged Then
                ' The stock audit message is written only when this application setting parses as
                ' True. The CBool conversion throws if the setting is not a valid boolean.
                If CBool(AppSettingsService.GetAppSettingBySettingNameAndKey("Logging", "BlockDailyStockBalanceEnabled")) Then
                    InventoryService.AuditMessage(entityId, AuditItem.AuditCategory.Inventory, AuditItem.AuditEvent.InventoryNightAuditMarkerinCalendarday, "Business Day Changed", String.Format("Day Shift Marker inserted new Trading Day: Entity {0}, CalendarDay {1}, StartTime {2}, EndTime {3}, DayType {4}", entityId, calendarDay, startTime, endTime, [Enum].GetName(dayType.GetType(), dayType)), Nothing)
                End If

                InventoryService.ResetDailyStockProcessing(entityId, calendarDay.Date)
            End If
        End If

        ' ** MMS-815 (AuditEvent.TradingDayCreated) **
        Dim jsonAudit = String.Format("EntityID={0}, StartTime={1}, EndTime={2}, CalendarDay={3}, DayType={4}",
                                      entityId, startTime, endTime, calendarDay, dayType.ToString())
        ' The trading-day audit is written on every insert, whether or not the day changed.
        AuditService.Audit(New AuditableItem(
                AuditService.GetStandardAuditItem(
                               AuditItem.AuditCategory.BusinessDate, AuditItem.AuditEvent.TradingDayCreated,
                               "Trading Days Generated / Updated",
                               jsonAudit, CInt(entityId), Nothing), Nothing), False, Nothing)

        Return mxDayId
    End Function

    ''' <summary>
    ''' Moves the shifts of a day to that day's end through the query, returning its result, or -1
    ''' when an error is swallowed.
    ''' </summary>
    Private Shared Function CloseOpenShifts(ByVal day As MxDay, ByVal transaction As SqlClient.SqlTransaction) As Integer
        Dim returnValue As Integer

        returnValue = -1
        Try
            returnValue = MXShiftData.qryMMSMXShift_UpdateCloseToEndOfDay(day.EntityID, day.MXDayID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Lists markers of one type in the range. It never returns Nothing: a swallowed error produces
    ''' an empty list, which PopulateMissingMarkers depends on.
    ''' </summary>
    Public Shared Function ListMarkerTypeByEntityDates(ByVal entityID As Long, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal markerType As MxDayShiftMarker.MxMarkerType) As MxDayShiftMarkerList
        Dim returnValue As MxDayShiftMarkerList
        Dim reader As IDataReader

        returnValue = Nothing

        Try
            reader = MxDayData.qryMMSMXDayShiftMarker_ListMarkerTypeByEntityDates_Reader(entityID, startDate, endDate, Convert.ToByte(markerType))
            Using reader
                returnValue = New MxDayShiftMarkerList(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If returnValue Is Nothing Then
            Return New MxDayShiftMarkerList
        Else
            Return returnValue
        End If

    End Function

    ''' <summary>
    ''' Instance entry point for a scheduled task. It reads a comma-separated ZoneList property from
    ''' the task controller, then runs PregenerateDays for every entity in each zone. Cancellation
    ''' is checked after each entity, and returning there skips the final status message.
    ''' </summary>
    Public Sub AutoGenerateTradingDays(taskController As ITaskController)

        If taskController IsNot Nothing Then
            taskController.SetStatusMsg("Auto Generate Trading Days started..")
        End If
        Dim zonesObj = GetPropertyValue(taskController, "ZoneList")
        Dim zones As String()
        Dim entitylist As List(Of Long)

        If zonesObj Is Nothing Then
            MxLogger.LogMessage(MxLogger.LogCategory.System,
                                MxLogger.EventId.LoggedException,
                                MxLogger.LogPriority.Normal,
                                TraceEventType.Error,
                                "AutoGenerateTradingDays",
                                Nothing,
                                "No Zones are assigned to the Service Task")
            Exit Sub
        Else
            ' StringSplitOptions.None keeps empty entries, so a list like "1,,2" yields an empty
            ' zone that CInt cannot convert, and the run stops with an exception at that zone.
            zones = zonesObj.ToString().Split({","}, StringSplitOptions.None)
        End If

        For i As Integer = 0 To zones.Length - 1
            entitylist = EntityZoneService.GetEntityListByZoneID(CInt(zones(i)))
            For Each entityid As Long In entitylist
                ' Each entity runs in its own transaction, so entities finished before a failure
                ' keep their generated days.
                DayShiftMarkerService.PregenerateDays(entityid)
                If taskController IsNot Nothing AndAlso taskController.IsCancelled() Then
                    Exit Sub
                End If
            Next
        Next
        taskController.SetStatusMsg("Auto Generate TradingDays finished")
    End Sub

    ''' <summary>
    ''' Reads a public property by name through reflection. If the object has no such property,
    ''' GetProperty returns Nothing and the call fails with a NullReferenceException.
    ''' </summary>
    Public Function GetPropertyValue(obj As Object, PropName As String) As Object
        Return obj.[GetType]().GetProperty(PropName).GetValue(obj, System.Reflection.BindingFlags.GetProperty, Nothing, Nothing, Nothing)
    End Function


#End Region

#End Region

End Class
