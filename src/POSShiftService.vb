Imports Brinofen.Data
Imports RENVATEC.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
''' <summary>
''' Shift records for registers, plus rebuilding labour days and AM/PM labour shifts from day
''' and shift markers.
''' </summary>
Public Class POSShiftService

    ''' <summary>
    ''' Lists out unclosed POSShift records for given POSType, EntityID and CurrentDay
    ''' </summary>
    ''' <param name="entityID">POSShift entityID</param>
    ''' <returns>DataSet</returns>
    ''' <remarks></remarks>
    Public Shared Function ListUnclosedShifts(ByVal pOSType As String, ByVal entityID As Long, ByVal currentDay As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataSet
        Dim ds As DataSet = Nothing

        Try

            ' Returned as is, with no validity check. A swallowed error gives Nothing, and an
            ' empty result gives a DataSet with no rows.
            ds = POSShiftData.qryMMSPOSShift_ListUnclosedShifts(pOSType, entityID, currentDay, transaction:=transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Lists out POSShift records for given POSType, EntityID, CurrentDay, ClerkID and ClerkName
    ''' </summary>
    ''' <param name="pOSType">POSShift posType</param>
    ''' <param name="entityID">POSShift entityID</param>
    ''' <param name="currentDay">POSShift currentDay</param>
    ''' <param name="clerkID">POSShift clerkID</param>
    ''' <param name="clerkName">POSShift clerkName</param>
    ''' <returns>DataSet</returns>
    ''' <remarks></remarks>
    Public Shared Function ListUnclosedShiftsByCashier(ByVal pOSType As String, ByVal entityID As Long, ByVal currentDay As Long, ByVal clerkID As Long, ByVal clerkName As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataSet
        Dim ds As DataSet = Nothing

        Try

            ds = POSShiftData.qryMMSPOSShift_ListUnclosedShift(pOSType, entityID, currentDay, clerkID, clerkName, transaction:=transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Takes no transaction, so the query runs outside any transaction the caller holds.
    ''' Parameter order is clerkname then clerkID, unlike the next method.
    ''' </summary>
    Public Shared Function GetLastShiftByCashierForCurrentDay(ByVal entityID As Long, ByVal clerkname As String, ByVal clerkID As Integer, ByVal startOfDay As DateTime, ByVal endOfDay As DateTime) As DataRow
        Dim ds As DataSet = Nothing

        Try

            ds = POSShiftData.qryMMSPOSShift_GetLastShiftByCashierForCurrentDay(entityID, clerkname, clerkID, startOfDay, endOfDay)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(ds) Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Parameter order here is clerkID then clerkname. Check the order when switching between
    ''' these lookups.
    ''' </summary>
    Public Shared Function GetPreviousShiftByCashierAndTime(ByVal entityID As Long, ByVal clerkID As Integer, ByVal clerkname As String, ByVal [date] As DateTime) As DataRow
        Dim ds As DataSet = Nothing

        Try

            ds = POSShiftData.qryMMSPOSShift_GetPreviousShiftByCashierAndTime(entityID, clerkID, clerkname, [date])

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Only the first row is used, so the query's ordering decides which shift counts as
        ' "previous".
        If ServicesUtility.DataSetHasRows(ds) Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function
    Public Shared Function GetPreviousShiftByCashier(ByVal entityID As Long, ByVal clerkID As Long, ByVal clerkName As String, ByVal closeDate As Date) As DataRow
        Dim ds As DataSet = Nothing

        Try

            ds = POSShiftData.qryMMSPOSShift_GetPreviousShiftByCashier(entityID, clerkID, clerkName, closeDate)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(ds) Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Retrieves POSShift record for given primary key
    ''' </summary>
    ''' <param name="pOSShiftID">POSShift primary key</param>
    ''' <returns>POSShift DataRow</returns>
    ''' <remarks></remarks>
    Public Shared Function GetByID(ByVal pOSShiftID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataRow

        Dim ds As DataSet = Nothing
        Dim rval As DataRow

        Try

            ds = POSShiftData.qryMMSPOSShift_GetByID(pOSShiftID, transaction:=transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetHasRows(ds) Then
            rval = ds.Tables(0).Rows(0)
        Else
            rval = Nothing
        End If
        Return rval
    End Function

    ''' <summary>
    ''' Retrieves previous POSShift records for given current day and register id
    ''' </summary>
    ''' <returns>POSShift DataSet</returns>
    ''' <remarks></remarks>
    Public Shared Function GetPreviousShiftByCurrentDay(ByVal entityID As Long, ByVal registerID As Integer, ByVal lCurrentDay As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataSet

        ' May return Nothing if the policy swallows an error. The method below indexes
        ' Tables(0) directly.
        Dim ds As DataSet = Nothing

        Try

            ds = POSShiftData.qryMMSPOSShift_GetPreviousShiftByCurrentDay(entityID, registerID, lCurrentDay, transaction:=transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ds
    End Function


    ''' <summary>
    ''' Gets the open date from a previous shift on the same day.
    ''' </summary>
    ''' <param name="entityID">EntityID</param>
    ''' <param name="registerID">RegisterID</param>
    ''' <param name="lCurrentDay">Currentday</param>
    ''' <param name="transaction">SqlTransaction object</param>
    ''' <returns>Open date of a previous shift on the same day. Minvalue if there was no shift on this day.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetOpenDateFromPreviousShift(ByVal entityID As Long, ByVal registerID As Integer, ByVal lCurrentDay As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Date
        Dim ds As DataSet = Nothing

        ds = GetPreviousShiftByCurrentDay(entityID, registerID, lCurrentDay, transaction)

        ' MinValue is the "no earlier shift on this day" result and stays when the query finds
        ' no rows.
        Dim previousShiftOpenDate As Date = DateTime.MinValue
        If ds.Tables(0).Rows.Count > 0 Then
            ' Only the first row is read. A null or missing value also falls back to MinValue.
            previousShiftOpenDate = MxDataUtility.TryGetValueFromRow(Of Date)(ds.Tables(0).Rows(0), "CloseDate", DateTime.MinValue)
        End If

        Return previousShiftOpenDate
    End Function

    ''' <summary>
    ''' Inserts POSShift record for given posType, EntityID, RegisterID, ClerkID, ClerkName, OpenDate, 
    ''' CloseDate, CurrentDay and CurrentShift
    ''' </summary>
    ''' <param name="posType">POSShift posType</param>
    ''' <param name="entityID">POSShift entityID</param>
    ''' <param name="registerID">POSShift registerID</param>
    ''' <param name="clerkID">POSShift clerkID</param>
    ''' <param name="clerkName">POSShift clerkName</param>
    ''' <param name="openDate">POSShift openDate</param>
    ''' <param name="closeDate">POSShift closeDate</param>
    ''' <param name="currentDay">POSShift currentDay</param>
    ''' <param name="currentShift">POSShift currentShift</param>
    ''' <returns>Identity value for inserted POSShift record</returns>
    ''' <remarks></remarks>
    Public Shared Function Insert(ByVal posType As String, ByVal entityID As Long, ByVal registerID As Integer, ByVal clerkID As Integer, ByVal clerkName As String, ByVal openDate As Date, ByVal closeDate As Date, ByVal currentDay As Integer, ByVal currentShift As Integer, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Long
        Dim ds As DataSet = Nothing
        Dim dr As DataRow
        ' -1 means no key came back: either an error was swallowed or no row was returned.
        Dim rVal As Long
        Try

            ds = POSShiftData.qryMMSPOSShift_Insert(posType, entityID, registerID, clerkID, clerkName, openDate,
                                                    closeDate, currentDay, currentShift, "table0",
                                                    transaction:=transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        dr = ServicesUtility.GetFirstRow(ds)
        If dr Is Nothing Then
            rVal = -1
        Else
            ' The -1 default also covers a row whose KeyColumn cannot be read as a Long.
            rVal = MxDataUtility.LongValue(dr("KeyColumn"), -1)

        End If
        Return rVal
    End Function

    ''' <summary>
    ''' Inserts POSShift record for given posType, EntityID, RegisterID, ClerkID, ClerkName, OpenDate, 
    ''' CloseDate, CurrentDay and CurrentShift
    ''' </summary>
    ''' <param name="posType">POSShift posType</param>
    ''' <param name="entityID">POSShift entityID</param>
    ''' <param name="registerID">POSShift registerID</param>
    ''' <param name="clerkID">POSShift clerkID</param>
    ''' <param name="clerkName">POSShift clerkName</param>
    ''' <param name="openDate">POSShift openDate</param>
    ''' <param name="closeDate">POSShift closeDate</param>
    ''' <param name="currentDay">POSShift currentDay</param>
    ''' <param name="currentShift">POSShift currentShift</param>
    ''' <returns>Identity value for inserted POSShift record</returns>
    ''' <remarks></remarks>
    Public Shared Function InsertDayMarker(ByVal posType As String, ByVal entityID As Long, ByVal registerID As Integer, ByVal clerkID As Integer, ByVal clerkName As String, ByVal openDate As Date, ByVal closeDate As Date, ByVal currentDay As Integer, ByVal currentShift As Integer, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Long
        Dim ds As DataSet = Nothing
        Dim dr As DataRow
        Dim rVal As Long
        Try

            ' Same parameters as Insert, but it goes through the day-marker query.
            ' MaintainLabourDay reads these markers back.
            ds = POSShiftData.qryMMSPOSShift_InsertDayMarker(posType, entityID, registerID, clerkID, clerkName,
                                                             openDate,
                                                             closeDate, currentDay, currentShift, "table0",
                                                             transaction:=transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        dr = ServicesUtility.GetFirstRow(ds)
        If dr Is Nothing Then
            rVal = -1
        Else
            rVal = MxDataUtility.LongValue(dr("KeyColumn"), -1)

        End If
        Return rVal
    End Function

    ''' <summary>
    ''' Inserts POSShift record for given posType, EntityID, RegisterID, ClerkID, ClerkName, OpenDate, 
    ''' CloseDate, CurrentDay and CurrentShift
    ''' </summary>
    ''' <param name="posType">POSShift posType</param>
    ''' <param name="entityID">POSShift entityID</param>
    ''' <param name="registerID">POSShift registerID</param>
    ''' <param name="clerkID">POSShift clerkID</param>
    ''' <param name="clerkName">POSShift clerkName</param>
    ''' <param name="openDate">POSShift openDate</param>
    ''' <param name="closeDate">POSShift closeDate</param>
    ''' <param name="currentDay">POSShift currentDay</param>
    ''' <param name="currentShift">POSShift currentShift</param>
    ''' <returns>Identity value for inserted POSShift record</returns>
    ''' <remarks></remarks>
    Public Shared Function InsertShiftMarker(ByVal posType As String, ByVal entityID As Long, ByVal registerID As Integer, ByVal clerkID As Integer, ByVal clerkName As String, ByVal openDate As Date, ByVal closeDate As Date, ByVal currentDay As Integer, ByVal currentShift As Integer, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Long
        Dim ds As DataSet = Nothing
        Dim dr As DataRow
        Dim rVal As Long
        Try

            ' Shift-marker rows written here are what CreateShifts uses to split a labour day
            ' into AM and PM.
            ds = POSShiftData.qryMMSPOSShift_InsertShiftMarker(posType, entityID, registerID, clerkID, clerkName,
                                                               openDate,
                                                               closeDate, currentDay, currentShift, "table0",
                                                               transaction:=transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        dr = ServicesUtility.GetFirstRow(ds)
        If dr Is Nothing Then
            rVal = -1
        Else
            rVal = MxDataUtility.LongValue(dr("KeyColumn"), -1)

        End If
        Return rVal
    End Function

    ''' <summary>
    ''' Deletes POSShift record for given primary key
    ''' </summary>
    ''' <param name="posShiftID">POSShift primary key</param>
    ''' <returns>Total of affected records</returns>
    ''' <remarks></remarks>
    Public Shared Function Delete(ByVal posShiftID As Long) As Integer

        ' -1 means an error was swallowed. It is kept apart from 0, which means no row
        ' matched.
        Dim affectedRows As Integer = -1

        Try

            affectedRows = POSShiftData.qryMMSPOSShift_Delete(posShiftID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return affectedRows

    End Function

    ''' <summary>
    ''' Retrieves the previous POSShift record for given EntityID, cashier and current day
    ''' </summary>
    ''' <param name="entityID">POSShift entityID</param>
    ''' <returns>DataRow</returns>
    ''' <remarks></remarks>
    Public Shared Function GetPreviousShiftByCashierForCurrentDay(ByVal entityID As Long, ByVal clerkname As String, ByVal clerkID As Integer, ByVal currentDay As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataRow
        Dim ds As DataSet = Nothing

        Try

            ds = POSShiftData.qryMMSPOSShift_GetPreviousShiftByCashierForCurrentDay(entityID, clerkname, clerkID,
                                                                                    currentDay, transaction:=transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Nothing both when no previous shift exists and when an error was swallowed.
        Return ServicesUtility.GetFirstRow(ds)
    End Function

    ''' <summary>
    ''' Updates a POSShift record by the POSShiftID
    ''' </summary>
    ''' <param name="id">ID to update</param>
    ''' <param name="closeDate">closeDate updated to this value</param>
    ''' <returns>boolean</returns>
    ''' <remarks></remarks>
    Public Shared Function UpdateCloseDateByPOSShiftID(ByVal id As Long, ByVal closeDate As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean

        Try

            ' True only means the call did not throw. The number of rows updated is not
            ' checked.
            POSShiftData.qryMMSPOSShift_UpdateCloseDateByPOSShiftID(id, closeDate, transaction:=transaction)

            Return True

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return False
    End Function


    ''' <summary>
    ''' Maintains the labour days and labour shifts based on DayMarkers and ShiftMarkers.
    ''' Try-Catch is handled in InsertLabourDay
    ''' </summary>
    ''' <param name="entityID">Entity ID</param>
    ''' <param name="markerTime">Marker time</param>
    ''' <remarks></remarks>
    Public Shared Sub MaintainLabourDay(ByVal entityID As Long, ByVal markerTime As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)
        ' Tables 0, 1 and 2 hold the day, open-day and close-day markers around markerTime.
        ' Only the first row of each table is used.
        Dim ds As DataSet = SelectDayMarkersByTime(entityID, markerTime, transaction)
        Dim thereIsDayMarker As Boolean = ds.Tables(0).Rows.Count <> 0
        Dim thereIsOpenDayMarker As Boolean = ds.Tables(1).Rows.Count <> 0
        Dim thereIsCloseDayMarker As Boolean = ds.Tables(2).Rows.Count <> 0
        ' Times left unset keep the DateTime default, but each is read only when its flag is
        ' True.
        Dim dayMarkerTime As DateTime
        Dim openDayMarkerTime As DateTime
        Dim closeDayMarkerTime As DateTime

        If thereIsDayMarker Then
            dayMarkerTime = MxDataUtility.DateTimeValue(ds.Tables(0).Rows(0).Item("MarkerTime"))
        End If
        If thereIsOpenDayMarker Then
            openDayMarkerTime = MxDataUtility.DateTimeValue(ds.Tables(1).Rows(0).Item("MarkerTime"))
        End If
        If thereIsCloseDayMarker Then
            closeDayMarkerTime = MxDataUtility.DateTimeValue(ds.Tables(2).Rows(0).Item("MarkerTime"))
        End If

        ' The eight If blocks cover every combination of the three flags exactly once, so
        ' exactly one block runs.
        If Not (thereIsDayMarker) And Not (thereIsOpenDayMarker) And Not (thereIsCloseDayMarker) Then
            'only shift markers
            CreateOpenLabourDay(entityID, transaction)
        End If

        If Not (thereIsDayMarker) And Not (thereIsOpenDayMarker) And thereIsCloseDayMarker Then
            'only shift markers and day markers before closeDate
            CreateLeftOpenLabourDay(entityID, closeDayMarkerTime, transaction)
        End If

        If Not (thereIsDayMarker) And thereIsOpenDayMarker And Not (thereIsCloseDayMarker) Then
            'both open and close days are after shift marker
            CreateLeftOpenLabourDay(entityID, openDayMarkerTime, transaction)
            ' In each two-call block the earlier period is built first. Each call clears
            ' labour days in its own range before inserting.
            CreateRightOpenLabourDay(entityID, openDayMarkerTime, transaction)
        End If

        If Not (thereIsDayMarker) And thereIsOpenDayMarker And thereIsCloseDayMarker Then
            'open day is before shift marker, close day is after
            CreateLeftOpenLabourDay(entityID, openDayMarkerTime, transaction)
            CreateLabourDay(entityID, openDayMarkerTime, closeDayMarkerTime, transaction)
        End If

        If thereIsDayMarker And Not (thereIsOpenDayMarker) And Not (thereIsCloseDayMarker) Then
            'only shift markers and day markers after openDate
            CreateRightOpenLabourDay(entityID, dayMarkerTime, transaction)
        End If

        If thereIsDayMarker And Not (thereIsOpenDayMarker) And thereIsCloseDayMarker Then
            'day marker is before shift marker, close day is after
            CreateLabourDay(entityID, dayMarkerTime, closeDayMarkerTime, transaction)
        End If

        If thereIsDayMarker And thereIsOpenDayMarker And Not (thereIsCloseDayMarker) Then
            'all markers are there, no close day
            CreateLabourDay(entityID, dayMarkerTime, openDayMarkerTime, transaction)
            CreateRightOpenLabourDay(entityID, openDayMarkerTime, transaction)
        End If

        If thereIsDayMarker And thereIsOpenDayMarker And thereIsCloseDayMarker Then
            'all markers are there
            CreateLabourDay(entityID, dayMarkerTime, openDayMarkerTime, transaction)
            CreateLabourDay(entityID, openDayMarkerTime, closeDayMarkerTime, transaction)
        End If
    End Sub

    ''' <summary>
    ''' Creates a single open-ended LabourDay and AM, PM LabourShift.
    ''' Try-Catch is handled in InsertLabourDay
    ''' </summary>
    ''' <param name="entityID">Entity ID</param>
    ''' <remarks></remarks>
    Private Shared Sub CreateOpenLabourDay(ByVal entityID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)
        ' Searches the whole SQL date range because this labour day has no bounds.
        Dim ds As DataSet = SelectShiftMarkersByTime(entityID, MxConstants.SQL_MINDATETIME, MxConstants.SQL_MAXDATETIME, transaction)
        Dim shiftMarkerTime As DateTime
        If ds.Tables(0).Rows.Count = 0 Then
            'no markers yet, use today 
            shiftMarkerTime = Date.Today
        Else
            ' The first marker row gives the literal time. Which row is first depends on the
            ' query's ordering.
            shiftMarkerTime = MxDataUtility.DateTimeValue(ds.Tables(0).Rows(0).Item("MarkerTime"))
        End If
        ' SQL min/max datetimes stand for "unbounded" on each side.
        InsertLabourDay(entityID, MxConstants.SQL_MINDATETIME, MxConstants.SQL_MAXDATETIME, shiftMarkerTime, transaction)
    End Sub
    ''' <summary>
    ''' A day open to the past, ending at endTime. Its literal time is 12 hours earlier, e.g.
    ''' end 06:00 on the 10th gives 18:00 on the 9th.
    ''' </summary>
    Private Shared Sub CreateLeftOpenLabourDay(ByVal entityID As Long, ByVal endTime As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)
        Dim literalTime As DateTime = endTime.AddHours(-12)
        InsertLabourDay(entityID, MxConstants.SQL_MINDATETIME, endTime, literalTime, transaction)

    End Sub
    Private Shared Sub CreateRightOpenLabourDay(ByVal entityID As Long, ByVal startTime As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)
        ' A day open to the future. Its literal time is 12 hours after the start, e.g. start
        ' 06:00 gives 18:00 the same day.
        Dim literalTime As DateTime = startTime.AddHours(12)
        InsertLabourDay(entityID, startTime, MxConstants.SQL_MAXDATETIME, literalTime, transaction)
    End Sub
    Private Shared Sub CreateLabourDay(ByVal entityID As Long, ByVal startTime As DateTime, ByVal endTime As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)
        ' The literal time is the midpoint in hours, e.g. 06:00 to 02:00 next day is 20 hours,
        ' giving 06:00 + 10 = 16:00. FirstDayOfWeek has no effect on an hour interval.
        Dim literalTime As DateTime = DateAdd(DateInterval.Hour, DateDiff(DateInterval.Hour, startTime, endTime, FirstDayOfWeek.Sunday) / 2, startTime)
        InsertLabourDay(entityID, startTime, endTime, literalTime, transaction)
    End Sub

    Private Shared Sub InsertLabourDay(ByVal entityID As Long, ByVal startTime As DateTime, ByVal endTime As DateTime, ByVal literalTime As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)
        Dim day As Long

        ' Existing labour days in the range are deleted first, so rerunning for the same
        ' markers does not leave duplicates alongside the new day.
        LabourDayService.DeleteByDateRange(entityID, startTime, endTime, transaction)

        ' The new day's ID is needed next, so the shifts can only be created after this
        ' insert.
        day = LabourDayService.Insert(entityID, startTime, endTime, literalTime, transaction)

        CreateShifts(entityID, day, startTime, endTime, transaction)

    End Sub

    ''' <summary>
    ''' Creates LabourShifts for a labourDay based on the ShiftMarkers in the given date range.
    ''' Try-Catch is handled in LabourShiftService.CreateShift
    ''' </summary>
    ''' <param name="entityId">Entity ID</param>
    ''' <param name="labourDayId">LabourDay ID</param>
    ''' <param name="startTime">Shift start time (date and time)</param>
    ''' <param name="endTime">Shift end time (date and time)</param>
    ''' <remarks></remarks>
    Private Shared Sub CreateShifts(ByVal entityId As Long, ByVal labourDayId As Long, ByVal startTime As DateTime, ByVal endTime As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)
        Dim ds As DataSet = SelectShiftMarkersByTime(entityId, startTime, endTime, transaction)
        Dim pivotTime As DateTime
        ' Only the first shift marker in the day splits it. Any later markers are ignored.
        If ds.Tables(0).Rows.Count = 0 Then
            'no marker in this day - whole day is an AM
            pivotTime = endTime
        Else
            pivotTime = MxDataUtility.DateTimeValue(ds.Tables(0).Rows(0).Item("MarkerTime"))
        End If
        ' E.g. day 06:00 to 02:00 with a marker at 14:00 gives AM 06:00 to 14:00 and PM 14:00
        ' to 02:00. The two shifts always meet at the pivot.
        LabourShiftService.CreateShift(labourDayId, startTime, pivotTime, "AM", transaction)
        LabourShiftService.CreateShift(labourDayId, pivotTime, endTime, "PM", transaction)
    End Sub

    ''' <summary>Retrieves a log of markers for a given time.</summary>
    Public Shared Function SelectDayMarkersByTime(ByVal entityID As Long, ByVal markerTime As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ' Must return three tables in day, open-day, close-day order. MaintainLabourDay
            ' reads them by index.
            ds = POSShiftData.qryMMSPOSShift_SelectDayMarkers_ByTime(entityID, markerTime, transaction:=transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' Nothing when the policy swallows an error. Callers index Tables directly.
        Return ds
    End Function

    ''' <summary>Retrieves a log of markers for a given time.</summary>
    Public Shared Function SelectShiftMarkersByTime(ByVal entityID As Long, ByVal startTime As DateTime, ByVal endTime As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = POSShiftData.qryMMSPOSShift_SelectShiftMarkers_ByTime(entityID, startTime, endTime, transaction:=transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ds
    End Function
End Class
