Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports System.Configuration
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Services.Labour
Imports Brinofen.Services.Interfaces.Labour.Models.Requests
Imports Brinofen.Contracts
Imports Brinofen.BusinessObjects.Labour
Imports Brinofen.Services.BaseSystem.Rules
Imports Brinofen.Services.Interfaces.Labour.Models.Responses
Imports TaskEnum = Brinofen.BusinessObjects.Permission.Task
Imports Labour = Brinofen.Services.Labour

''' <summary>
''' Shared data and service layer for attendance shifts. Read methods run a qryRENVATECAttendShift
''' query and return a list, DataSet or DataRow. Write methods follow one pattern: run the change,
''' re-read the shift, audit it only when rows were affected, and usually recompute labour pay.
''' Every Catch passes the exception to the "Service Policy" and rethrows only when the policy asks
''' for it. When the policy swallows an exception, a method returns whatever default its result
''' variable had before the Try.
''' </summary>
Public Class AttendShiftService
    Implements Brinofen.Services.Interfaces.Labour.IAttendShiftService

#Region " Service instance "
    ''' <summary>
    ''' Holds the resolved labour service. It stays Nothing until the property below first runs, and
    ''' from then on one instance is shared by all callers of this class.
    ''' </summary>
    Private Shared _attendShiftService As Labour.Interfaces.IAttendShiftService = Nothing

    ''' <summary>
    ''' Resolves the labour service through the IoC container on first access and reuses it
    ''' afterwards. In this class it is used only by EndShiftFromPOS.
    ''' </summary>
    Private Shared ReadOnly Property LabourAttendShiftService() As Labour.Interfaces.IAttendShiftService
        Get
            If _attendShiftService Is Nothing Then
                _attendShiftService = Brinofen.Common.IoC.Resolve(Of Labour.Interfaces.IAttendShiftService)()
            End If

            Return _attendShiftService
        End Get
    End Property
#End Region

#Region " qryRENVATECAttendShift_FindDistinctEmployeesByEntityDateRange "

    ''' <summary>
    ''' Returns the employee IDs read from the first column of each row, read as Int64. The list is
    ''' created only after the reader opens. So a query that returns no rows gives an empty list,
    ''' while a failure to open the reader that the policy swallows gives Nothing.
    ''' </summary>
    Public Shared Function GetEmployeeIdListByEntityDateRange(ByVal entityID As Int64, ByVal startDate As Date, ByVal endDate As Date) As List(Of Int64)
        Dim employeeIdList As List(Of Int64) = Nothing

        Try
            Using drd As IDataReader = qryRENVATECAttendShift_FindDistinctEmployeesByEntityDateRange_Reader(entityID, startDate, endDate, Nothing)
                employeeIdList = New List(Of Int64)
                While drd.Read()
                    employeeIdList.Add(drd.GetInt64(0))
                End While
            End Using

        Catch ex As Exception
            ' HandleException returns True when the policy wants the exception rethrown, and the
            ' bare Throw keeps the original stack. On False the method carries on past the Try
            ' with whatever its result holds.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return employeeIdList
    End Function

#End Region


#Region "qryRENVATECAttendShift_ListByEntityIDEmployeeIDDateRange"
    ''' <summary>
    ''' Passes the employee number through as a string and names the result table "tbAttendShift".
    ''' The trailing Nothing, Nothing, 0, False arguments match the other DataSet queries in this
    ''' class.
    ''' </summary>
    Public Shared Function GetAttendanceByEmployee(ByVal entityID As Int64, ByVal startDate As Date, ByVal endDate As Date, ByVal employeeNumber As String) As DataSet
        Dim result As DataSet = Nothing

        Dim ds As DataSet = Nothing
        Try
            ds = qryRENVATECAttendShift_GetAttendanceByEmployee(entityID, startDate, endDate, employeeNumber, _
                "tbAttendShift", _
                  Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' If the query threw and the policy swallowed it, ds is still Nothing here. Callers get
        ' Nothing whenever ServicesUtility.DataSetValid does not accept the DataSet.
        If ServicesUtility.DataSetValid(ds) Then
            result = ds
        Else
            result = Nothing
        End If

        Return result

    End Function
#End Region
    ''' <summary>
    ''' Loads worked shifts for one employee. The reader returns two result sets, shifts first and
    ''' then breaks. Shift rows become WorkedShift objects, and LinkBreaks then attaches each break
    ''' to its shift in memory. The list is created before the Try, so a query with no rows, or a
    ''' swallowed error, returns an empty list rather than Nothing.
    ''' </summary>
    Public Shared Function GetAttendanceList(ByVal entityID As Int64, ByVal employeeId As Int64, ByVal startDate As Date, ByVal endDate As Date) As AttendShiftList
        Dim attendShiftList As New AttendShiftList
        Dim attendShiftBreakList As New AttendShiftBreakList

        Try
            Using drd As IDataReader = qryRENVATECAttendShift_ListByEntityEmployeeDateRange_Reader(entityID, employeeId, startDate, endDate, Nothing)

                Do While drd.Read
                    attendShiftList.Add(New Brinofen.BusinessObjects.WorkedShift(drd, False))
                Loop

                ' NextResult is False when the procedure returns only the shift result set. The
                ' break list then stays empty, and LinkBreaks still runs with nothing to attach.
                If drd.NextResult Then
                    Do While drd.Read
                        attendShiftBreakList.Add(New AttendShiftBreak(drd, False))
                    Loop
                End If

                ' Closes the reader before the in-memory linking. The Using block would dispose it
                ' anyway, so the IsClosed check only stops a second close.
                If Not drd.IsClosed Then
                    drd.Close()
                End If

                ' Breaks can only be linked once both result sets have been fully read, because
                ' shifts and breaks arrive in separate sets.
                attendShiftList.LinkBreaks(attendShiftBreakList)

            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return attendShiftList
    End Function
    ''' <summary>
    ''' Has the same two-result-set shape as GetAttendanceList, but uses the scheduled-shift query
    ''' and builds ScheduledShift objects. This lets one AttendShiftList hold planned shifts instead
    ''' of worked ones.
    ''' </summary>
    Public Shared Function GetScheduleList(ByVal entityID As Int64, ByVal employeeId As Int64, ByVal startDate As Date, ByVal endDate As Date) As AttendShiftList
        Dim attendShiftList As New AttendShiftList
        Dim attendShiftBreakList As New AttendShiftBreakList

        Try
            Using drd As IDataReader = qryRENVATECAttendShift_ListScheduledByEntityEmployeeDateRange_Reader(entityID, employeeId, startDate, endDate, Nothing)

                Do While drd.Read
                    attendShiftList.Add(New Brinofen.BusinessObjects.ScheduledShift(drd, False))
                Loop

                If drd.NextResult Then
                    Do While drd.Read
                        ' findscheduled breaks for scheduled shift, which were just read
                        Dim aBreak = New AttendShiftBreak(drd, False)
                        ' Flags every break from the scheduled query, so after LinkBreaks each
                        ' break attached to a scheduled shift carries IsScheduled = True.
                        aBreak.IsScheduled = True
                        attendShiftBreakList.Add(aBreak)
                    Loop
                End If

                If Not drd.IsClosed Then
                    drd.Close()
                End If

                attendShiftList.LinkBreaks(attendShiftBreakList)

            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return attendShiftList
    End Function

    ''' <summary>
    ''' Overload for several entities. entityIDList is passed to the query as one string, so its
    ''' format is whatever the procedure parses. It builds plain AttendShift objects rather than
    ''' WorkedShift ones.
    ''' </summary>
    Public Shared Function GetAttendanceList(ByVal entityIDList As String, ByVal startDate As Date, ByVal endDate As Date) As AttendShiftList
        Dim attendShiftList As New AttendShiftList
        Dim attendShiftBreakList As New AttendShiftBreakList

        Try
            Using drd As IDataReader = qryRENVATECAttendShift_ListByEntityIdsDateRange_Reader(entityIDList, startDate, endDate, Nothing)

                Do While drd.Read
                    attendShiftList.Add(New AttendShift(drd, False))
                Loop

                If drd.NextResult Then
                    Do While drd.Read
                        attendShiftBreakList.Add(New AttendShiftBreak(drd, False))
                    Loop
                End If

                If Not drd.IsClosed Then
                    drd.Close()
                End If

                attendShiftList.LinkBreaks(attendShiftBreakList)

            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return attendShiftList
    End Function

    ''' <summary>
    ''' Reads one result set into ShiftInformation objects for a store on a given date. It returns
    ''' an empty list when there are no rows or when an error is swallowed.
    ''' </summary>
    Public Shared Function GetRosterInformation(ByVal store As String, ByVal requestDate As Date) As ShiftInformationList
        Dim infoList As New ShiftInformationList

        Try
            Using drd As IDataReader = qryRENVATECAttendShift_GetRosterInformation_Reader(store, requestDate, Nothing)
                Do While drd.Read
                    infoList.Add(New ShiftInformation(drd, False))
                Loop
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return infoList
    End Function

    ''' <summary>
    ''' Builds the same ShiftInformation row type as GetRosterInformation but from the clocked-times
    ''' query. Both lists therefore share one shape, whether the times are rostered or actual.
    ''' </summary>
    Public Shared Function GetClockedTimes(ByVal store As String, ByVal requestDate As Date) As ShiftInformationList
        Dim infoList As New ShiftInformationList

        Try
            Using drd As IDataReader = qryRENVATECAttendShift_GetClockedTimes_Reader(store, requestDate, Nothing)
                Do While drd.Read
                    infoList.Add(New ShiftInformation(drd, False))
                Loop
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return infoList
    End Function

    ''' <summary>
    ''' Returns all attendance for the entity and date range as a DataSet named "tbAttendShift", or
    ''' Nothing when the DataSet is not valid.
    ''' </summary>
    Public Shared Function GetAttendanceAll(ByVal entityID As Int64, ByVal startDate As Date, ByVal endDate As Date) As DataSet
        Dim result As DataSet = Nothing

        Dim ds As DataSet = Nothing

        Try

            ds = qryRENVATECAttendShift_GetAttendanceAll(entityID, startDate, endDate, _
                "tbAttendShift", _
                  Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            result = ds
        Else
            result = Nothing
        End If

        Return result

    End Function


    ''' <summary>
    ''' This export, and the two that follow it, pass Date.Now as an extra query argument. That is
    ''' local server time, while the write methods in this class stamp changes with Date.UtcNow.
    ''' </summary>
    Public Shared Function GetHDSExport(ByVal entityID As Int64, ByVal startDate As Date, ByVal endDate As Date) As DataSet
        Dim result As DataSet = Nothing

        Dim ds As DataSet = Nothing

        Try

            ds = qryRENVATECAttendShift_ExportHDS(entityID, startDate, endDate, Date.Now, _
                "tbAttendShift", _
                  Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            result = ds
        Else
            result = Nothing
        End If

        Return result

    End Function
    ''' <summary>
    ''' Has the same shape as the export above and differs only in the query it calls. It also
    ''' passes local Date.Now and returns Nothing for a DataSet that is not valid.
    ''' </summary>
    Public Shared Function GetAccriviaExport(ByVal entityID As Int64, ByVal startDate As Date, ByVal endDate As Date) As DataSet
        Dim result As DataSet = Nothing

        Dim ds As DataSet = Nothing

        Try

            ds = qryRENVATECAttendShift_ExportAccrivia(entityID, startDate, endDate, Date.Now, _
                "tbAttendShift", _
                  Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            result = ds
        Else
            result = Nothing
        End If

        Return result

    End Function
    ''' <summary>
    ''' Has the same shape as the two exports above but calls another export query. The date range
    ''' and the local Date.Now reach the procedure unchanged.
    ''' </summary>
    Public Shared Function GetNellerExport(ByVal entityID As Int64, ByVal startDate As Date, ByVal endDate As Date) As DataSet
        Dim result As DataSet = Nothing

        Dim ds As DataSet = Nothing

        Try

            ds = qryRENVATECAttendShift_ExportNeller(entityID, startDate, endDate, Date.Now, _
                "tbAttendShift", _
                  Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            result = ds
        Else
            result = Nothing
        End If

        Return result

    End Function
#Region " qryRENVATECAttendShift_GetTotalHoursByEntityDateRange "

    ''' <summary>
    ''' Reads the "Hours" column from the first row of the result. A missing row or a DBNull value
    ''' gives 0. Otherwise the value is turned into text and parsed back, so a stored 37.5 returns
    ''' 37.5.
    ''' </summary>
    Public Shared Function GetTotalHours(ByVal entityID As Int64, ByVal startDate As Date, ByVal endDate As Date) As Double
        Dim result As Double

        Dim ds As DataSet = Nothing
        Try
            ds = qryRENVATECAttendShift_GetTotalHoursByEntityDateRange(entityID, startDate, endDate, _
                "tbAttendShift", _
                  Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' AndAlso stops the DBNull check from touching Rows(0) when DataSetHasRows is False.
        If ServicesUtility.DataSetHasRows(ds) AndAlso Not ds.Tables(0).Rows(0)("Hours") Is DBNull.Value Then
            Dim totalHours As Double = 0D

            ' The return value of TryParse is ignored. A value that will not parse leaves
            ' totalHours at 0, because TryParse sets its output to 0 when it fails.
            Double.TryParse(ds.Tables(0).Rows(0)("Hours").ToString(), totalHours)

            result = totalHours
        Else
            result = 0
        End If

        Return result

    End Function

#End Region

#Region "qryRENVATECAttendShift_Select_ByAttendShiftID"
    ''' <summary>
    ''' Returns the first row for the shift ID as a DataRow, or Nothing when there are no rows or
    ''' the query error was swallowed.
    ''' </summary>
    Public Shared Function ListByAttendShiftID(ByVal attendShiftID As Int64) As DataRow
        Dim result As DataRow = Nothing

        Dim ds As DataSet = Nothing
        Try
            ds = qryRENVATECAttendShift_Select_ByAttendShiftID(attendShiftID, _
                "tbAttendShift", _
                  Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(ds) Then

            '   We should only have only one as AttendShiftID is Unique
            result = ds.Tables(0).Rows(0)
        Else
            result = Nothing
        End If

        Return result
    End Function

    ''' <summary>
    ''' Builds an AttendShift from the first row with the one-argument constructor, or returns
    ''' Nothing when no row is read. The write methods in this class call it to take a snapshot of a
    ''' shift before or after a change.
    ''' </summary>
    Public Shared Function ListByAttendShiftID_Reader(ByVal attendShiftID As Int64) As AttendShift
        Dim result As AttendShift = Nothing

        Try
            Using drd As IDataReader = qryRENVATECAttendShift_Select_ByAttendShiftID_Reader(attendShiftID, Nothing)
                If drd.Read Then
                    result = New AttendShift(drd)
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
    ''' Recalculates labour pay for the shift's employee from its PayStartTime. A Date compared with
    ''' Nothing means the default Date value, so a shift whose pay start was never set is skipped.
    ''' The employee ID is narrowed to Int32, and an overflow there is not caught in this method.
    ''' Configuration and invalid-operation errors from the analysis are swallowed, so the calling
    ''' edit still reports its row count.
    ''' </summary>
    Private Shared Sub ProcessTimeAndAttendancePay(ByVal shift As AttendShift)

        '  This method will attempt to process the pay for this employee if we have some valid pay start time.
        '  Pay will only be processed if T&A Pay Processing is active for this entity and RunStatus is not running.

        If shift.PayStartTime.Date <> Nothing Then
            Try
                AnalysisService.ProcessLabourPay(shift.EntityID, CType(shift.EmployeeID, Int32), shift.PayStartTime)
            Catch cex As ConfigurationErrorsException
                ' Do nothing -- rolled here from labour package
            Catch ioe As InvalidOperationException
                ' Do nothing -- rolled here from labour package
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Interface entry point that chooses the audit originator. A current user named "System" with
    ''' UserID 0 is audited under the literal "System" originator, and any other user is audited as
    ''' themselves.
    ''' </summary>
    Public Function AutoUpdate(ByVal attendShiftID As Int64) As Integer Implements Brinofen.Services.Interfaces.Labour.IAttendShiftService.AutoUpdate
        Dim user As BusinessUser = MxProfile.CurrentOrSystemUser
        Dim actionOriginator As AuditActionOriginator

        If user.UserName = "System" AndAlso user.UserID = 0 Then
            actionOriginator = New AuditActionOriginator("System")
        Else
            actionOriginator = New AuditActionOriginator(user)
        End If

        Return AutoUpdate(attendShiftID, actionOriginator)
    End Function

    ''' <summary>
    ''' Runs the auto-update query and then reloads the shift, so pay processing and the audit see
    ''' the values after the update. Unlike Unauthorise, Update and Delete, pay is processed before
    ''' the audit entry is written. The audit is written only when rows changed. A swallowed error
    ''' returns 0.
    ''' </summary>
    Public Shared Function AutoUpdate(ByVal attendShiftID As Int64, ByVal actionOriginator As AuditActionOriginator) As Integer
        Dim result As Integer

        Try
            Dim rowsAffected As Integer = qryRENVATECAttendShift_AutoUpdate(attendShiftID, MxProfile.CurrentOrSystemUser.UserID, Date.UtcNow, Nothing, _
            0, False)

            Dim shift As AttendShift = ListByAttendShiftID_Reader(attendShiftID)

            ProcessTimeAndAttendancePay(shift)
            If rowsAffected > 0 Then
                AuditService.AuditAttendanceAction(AuditItem.AuditEvent.AutoUpdated, shift, actionOriginator, shift.EntityID, Nothing)
            End If

            result = rowsAffected

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function
#End Region

#Region "qryRENVATECAttendShift_ListByStartTimeEntityID"
    ''' <summary>
    ''' DataSet form of the start-time lookup. It names its table "table0" rather than
    ''' "tbAttendShift", so callers must index the table by that name or by position.
    ''' </summary>
    Public Shared Function ListByStartTimeEntityID(ByVal startTime As Date, ByVal entityID As Int64) As DataSet
        Dim result As DataSet = Nothing

        Dim ds As DataSet = Nothing
        Try
            ds = qryRENVATECAttendShift_ListByStartTimeEntityID(startTime, entityID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            result = ds
        Else
            result = Nothing
        End If

        Return result
    End Function
    ''' <summary>
    ''' Reader form of the start-time lookup. After the breaks are linked, it gives the whole list
    ''' to the entity's configured labour analyser for pre-processing, so the analyser sees shifts
    ''' with their breaks attached. With no analyser configured, the linked list is returned as
    ''' read.
    ''' </summary>
    Public Shared Function ListByStartTimeEntityIdReader(ByVal startTime As Date, ByVal entityID As Int64) As AttendShiftList
        Dim attendShiftList As New AttendShiftList
        Dim attendShiftBreakList As New AttendShiftBreakList

        Try
            Using drd As IDataReader = _
                qryRENVATECAttendShift_ListByStartTimeEntityID_Reader(startTime, entityID, Nothing)
                Do While drd.Read
                    attendShiftList.Add(New AttendShift(drd, False))
                Loop

                If drd.NextResult Then
                    Do While drd.Read
                        attendShiftBreakList.Add(New AttendShiftBreak(drd, False))
                    Loop
                End If

                attendShiftList.LinkBreaks(attendShiftBreakList)

                ' TryGetConfiguredLabourAnalyser returns Nothing when the entity has no analyser,
                ' and the pre-processing step is then skipped.
                Dim analyser As ILabourAnalyser = AnalysisService.TryGetConfiguredLabourAnalyser(entityID)
                If analyser IsNot Nothing Then
                    analyser.PreProcessShifts(attendShiftList)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return attendShiftList
    End Function

#End Region


#Region "qryRENVATECAttendShift_Unauthorise"
    ''' <summary>
    ''' Unauthorises the shift, then reloads it so the audit entry and pay processing use the new
    ''' state. The Unauthorised event is written only when the query reports affected rows. Pay is
    ''' recalculated even when no rows changed.
    ''' </summary>
    Public Shared Function Unauthorise(ByVal attendShiftID As Int64, actionOriginator As AuditActionOriginator) As Integer
        Dim result As Integer

        Try
            Dim rowsAffected As Integer = qryRENVATECAttendShift_Unauthorise(attendShiftID, MxProfile.CurrentOrSystemUser.UserID, _
            Date.UtcNow, Nothing, _
            0, False)

            Dim shift As AttendShift = ListByAttendShiftID_Reader(attendShiftID)

            If rowsAffected > 0 Then
                AuditService.AuditAttendanceAction(AuditItem.AuditEvent.Unauthorised, shift, actionOriginator, shift.EntityID, Nothing)
            End If

            ProcessTimeAndAttendancePay(shift)

            result = rowsAffected

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

#End Region

#Region "qryRENVATECAttendShift_UPDATE"
    '
    '   Note that the AttendShiftID is being passed in from RosterID
    '   as the attendroster must now use the tbAttendShift table to insert and update rather than tbAttendRoster.
    '
    '   This update method is never called directly by the programmers and
    '   there is actually a business method in AttendShift called Update() which calls this
    Public Shared Function Update( _
    ByVal entityId As Int64, _
    ByVal attendShiftID As Int64, _
    ByVal employeeID As Int64, _
    ByVal rostStart As DateTime, ByVal rostEnd As DateTime, _
    ByVal payStart As DateTime, ByVal payEnd As DateTime, _
    ByVal actualStart As DateTime, ByVal actualEnd As DateTime, ByVal authorised As Integer, _
    ByVal calculatePayroll As Boolean, _
    ByVal jobID As Int64, _
    ByVal editedPunchReasonID As Integer, actionOriginator As AuditActionOriginator) As Integer

        ' Works in this order: take a snapshot, update, audit, then process pay. The snapshot is
        ' read before the update so the audit can be given the pre-update shift together with its
        ' ID for the detail comparison. Note that the query takes authorised before actualStart
        ' and actualEnd, which is a different order from this method's parameters.
        Dim result As Integer

        Try
            ' for auditing, load up attendshift version now
            Dim oldShift As AttendShift = ListByAttendShiftID_Reader(attendShiftID)

            ' TryAdjustShift passes 0 in this same position when it writes back analyser changes.
            Dim editedFlag As Integer = 1       ' always flag explicit edits from here on
            Dim rowsAffected As Integer = qryRENVATECAttendShift_UpdateWithEmployeeID(attendShiftID, employeeID, rostStart, rostEnd, _
                payStart, payEnd, authorised, actualStart, actualEnd, calculatePayroll, jobID, editedPunchReasonID, editedFlag, _
                MxProfile.CurrentOrSystemUser.UserID, Date.UtcNow, Nothing, _
                0, False)

            If rowsAffected > 0 Then
                AuditService.AuditAttendanceAction(AuditItem.AuditEvent.Edited, oldShift, actionOriginator, oldShift.EntityID, _
                                                   AuditService.GenerateAuditAttendanceDetailsForUpdate(attendShiftID, oldShift))
            End If

            ' Pay processing gets the pre-update snapshot, so it uses the PayStartTime the shift
            ' had before this edit, not the value passed in as payStart.
            ProcessTimeAndAttendancePay(oldShift)

            result = rowsAffected

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result

    End Function
#End Region

#Region "qryRENVATECAttendShift_Delete"
    '
    '   Note that the AttendShiftID is being passed in from RosterID
    '   as the attendroster must now use the tbAttendShift table to insert and update rather than tbAttendRoster.
    Public Shared Function Delete(ByVal attendShiftID As Int64, actionOriginator As AuditActionOriginator) As Integer
        ' The shift is read before the delete because it can no longer be loaded afterwards. The
        ' Deleted audit entry and the pay recalculation both rely on this snapshot.
        Dim result As Integer

        Try
            Dim shift As AttendShift = ListByAttendShiftID_Reader(attendShiftID)

            Dim rowsAffected As Integer = qryRENVATECAttendShift_Delete(attendShiftID, Nothing, 0, False)

            If rowsAffected > 0 Then
                AuditService.AuditAttendanceAction(AuditItem.AuditEvent.Deleted, shift, actionOriginator, shift.EntityID, Nothing)
            End If

            ProcessTimeAndAttendancePay(shift)

            result = rowsAffected

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result

    End Function
#End Region

#Region "qryRENVATECAttendShift_CheckIfShiftAuthorised_Scalar "

    ''' <summary>
    ''' Reuses the select query and returns True only when Authorised is not null and its text is
    ''' exactly "1". For example, a stored 1 returns True, while 0 or 2 returns False. A missing row
    ''' also returns False.
    ''' </summary>
    Public Shared Function CheckShiftAuthorised(ByVal attendShiftID As Int64) As Boolean
        Dim result As Boolean

        Dim ds As DataSet = Nothing
        Try
            ds = qryRENVATECAttendShift_Select_ByAttendShiftID(attendShiftID, _
                "tbAttendShift", _
                  Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(ds) Then

            If Not ds.Tables(0).Rows(0)("Authorised") Is DBNull.Value AndAlso ds.Tables(0).Rows(0)("Authorised").ToString = "1" Then
                result = True
            Else
                result = False
            End If
        Else
            result = False
        End If

        Return result

    End Function
#End Region

#Region "qryRENVATECAttendShift_CheckForOverlappingPayTimes_Scalar"

    ''' <summary>
    ''' Returns True when the overlap query returns at least one row. It returns False for no rows,
    ''' and also when an error was swallowed and ds stayed Nothing.
    ''' </summary>
    Public Shared Function CheckOverlappingAuthorisedShift(ByVal attendShiftID As Int64, ByVal entityID As Int64, ByVal employeeID As Int64, ByVal payStartTime As Date, ByVal payEndTime As Date) As Boolean
        Dim result As Boolean

        Dim ds As DataSet = Nothing
        Try
            ds = qryRENVATECAttendShift_ListOverlappingAuthorisedShift(attendShiftID, entityID, employeeID, payStartTime, payEndTime, _
                "tbAttendShift", _
                  Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(ds) Then
            result = True
        Else
            result = False
        End If

        Return result

    End Function
#End Region

#Region "qryRENVATECAttendShift_ExportMYOB "

    ''' <summary>
    ''' Export query for the entity and date range. Unlike the three exports above, it passes no
    ''' timestamp, and it returns Nothing for a DataSet that is not valid.
    ''' </summary>
    Public Shared Function SelectForMYOBExport(ByVal entityID As Int64, ByVal startDate As Date, ByVal endDate As Date) As DataSet
        Dim result As DataSet = Nothing

        Dim ds As DataSet = Nothing

        Try

            ds = qryRENVATECAttendShift_ExportMYOB(entityID, startDate, endDate, _
                "tbAttendShift", _
                  Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            result = ds
        Else
            result = Nothing
        End If

        Return result

    End Function

#End Region

#Region "qryRENVATECAttendShift_InsertWithSource"
    ''' <summary>
    ''' Inserts a shift tagged with a source string and entity. The query returns the new key in
    ''' column "keycolumn" of its first row. The new shift is then reloaded so the Inserted audit
    ''' entry holds the stored values. The method returns 0 when the query produced no row.
    ''' </summary>
    Public Shared Function InsertWithSourceEntityID(ByVal employeeID As Int64, ByVal startTime As DateTime, ByVal endTime As DateTime, _
    ByVal source As String, ByVal entityID As Int64, actionOriginator As AuditActionOriginator) As Int64
        Dim result As Int64

        Dim ds As DataSet = Nothing
        Try
            ds = qryRENVATECAttendShift_InsertWithSourceEntityID(employeeID, startTime, endTime, source, entityID, _
                  MxProfile.CurrentOrSystemUser.UserID, Date.UtcNow, _
                  "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(ds) Then
            ' The key comes back from the DataSet as an object and is converted to Long before it
            ' is used to reload the shift.
            Dim attendShiftID As Int64 = CType(ds.Tables(0).Rows(0)("keycolumn"), Long)

            'Add audit log
            Dim shift As AttendShift = ListByAttendShiftID_Reader(attendShiftID)

            AuditService.AuditAttendanceAction(AuditItem.AuditEvent.Inserted, shift, actionOriginator, shift.EntityID, Nothing)

            result = attendShiftID
        Else
            result = 0
        End If

        Return result
    End Function

#End Region

#Region "qryRENVATECAttendShift_UpdatePayRate"
    ''' <summary>
    ''' result starts at -1, so a swallowed error before the query returns shows as -1 rather than
    ''' 0. The audit uses the snapshot taken before the change, and pay processing runs with it
    ''' whether or not rows changed.
    ''' </summary>
    Public Shared Function UpdatePayRate(ByVal attendShiftID As Int64, ByVal payRate As Double, ByVal actionOriginator As AuditActionOriginator) As Integer
        Dim result As Integer = -1

        Try
            Dim oldShift As AttendShift = ListByAttendShiftID_Reader(attendShiftID)

            result = qryRENVATECAttendShift_UpdatePayRate(attendShiftID, payRate, _
           MxProfile.CurrentOrSystemUser.UserID, Date.UtcNow, Nothing, 0, False)

            If result > 0 Then
                AuditService.AuditAttendanceAction(AuditItem.AuditEvent.Edited, oldShift, actionOriginator, oldShift.EntityID, _
                    AuditService.GenerateAuditAttendanceDetailsForUpdate(attendShiftID, oldShift))
            End If

            ProcessTimeAndAttendancePay(oldShift)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function
#End Region

#Region " qryRENVATECAttendShift_GetLabourDayDetails "

    ''' <summary>
    ''' Returns the first labour-day row for the shift from table "table0", or Nothing when there is
    ''' none.
    ''' </summary>
    Public Shared Function GetLabourDayDetails(ByVal attendShiftID As Int64) As DataRow
        Dim result As DataRow = Nothing

        Dim ds As DataSet = Nothing

        Try
            ds = qryRENVATECAttendShift_GetLabourDayDetails(attendShiftID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(ds) Then
            result = ds.Tables(0).Rows(0)
        Else
            result = Nothing
        End If

        Return result
    End Function

#End Region

    ''' <summary>
    ''' Interface member that deletes the labour detail records tied to one shift. Delete in this
    ''' class does not call it, so callers that remove a shift must call it themselves if those
    ''' records should go too.
    ''' </summary>
    Public Sub CleanUpAssociatedLabourRecords(ByVal attendShiftID As Int64) Implements Brinofen.Services.Interfaces.Labour.IAttendShiftService.CleanUpAssociatedLabourRecords
        Try
            TransactionLabourDetailService.DeleteByAttendShiftID(attendShiftID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

    End Sub
    ''' <summary>
    ''' The configuration flag is read inside the Try, so a failed configuration lookup goes through
    ''' the same policy as a failed query. Both branches return the same "table0" DataSet shape to
    ''' the caller.
    ''' </summary>
    Public Shared Function ExportAttendance(ByVal entityID As Int64, ByVal startDate As Date, ByVal endDate As Date) As DataSet
        Dim result As DataSet = Nothing

        Dim ds As DataSet = Nothing

        Try
            If ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.TimeandAttendancePayProcessing, entityID) Then
                '   Hours worked will be exported from LabourPayAllocation
                ds = qryRENVATECAttendShift_ExportFromLabourPayAllocation(entityID, startDate, endDate, "table0", Nothing, Nothing, 0, False)
            Else
                '   Hours worked will be exported from tbAttendShift
                ds = qryRENVATECAttendShift_Export(entityID, startDate, endDate, "table0", Nothing, Nothing, 0, False)
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            result = ds
        Else
            result = Nothing
        End If

        Return result
    End Function

    ''' <summary>
    ''' Detail export for the entity and date range. It returns Nothing when
    ''' ServicesUtility.DataSetValid does not accept the result.
    ''' </summary>
    Public Shared Function ExportAttendanceDetail(ByVal entityID As Int64, ByVal startDate As Date, ByVal endDate As Date) As DataSet
        Dim result As DataSet = Nothing

        Dim ds As DataSet = Nothing

        Try
            ds = qryRENVATECAttendShift_ExportDetail(entityID, startDate, endDate, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            result = ds
        Else
            result = Nothing
        End If

        Return result
    End Function

#Region "qryRENVATEC_Base_AttendShift_Insert"

    ''' <summary>
    ''' Writes every AttendShift property in the positional order the base insert expects, so adding
    ''' a property means keeping that order. Unlike InsertWithSourceEntityID, it writes no audit
    ''' entry and does not process pay. A swallowed error returns -1.
    ''' </summary>
    Public Shared Function Insert(ByVal shift As AttendShift) As Integer
        Dim result As Integer = -1

        Try
            With shift
                result = _
                qryRENVATEC_Base_AttendShift_Insert(.EmployeeID, .StartTime, .EndTime, .Active, .Source, .SourceID, .RostStartTime, .RostEndTime, .PayStartTime, .PayEndTime, _
                .Authorised, .JobID, .PayRate, .EntityID, .IsSalesRelated, .Salary, .LastConfirmed, .Updated, .Logged, .Info, .CalculatePayroll, MxProfile.CurrentOrSystemUser.UserID, _
                Date.UtcNow, .AttendShiftID, Nothing, 0, False)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result

    End Function
#End Region

    Public Shared Function CheckIfEmployeeHasClockedIn(ByVal employeeID As Long, ByVal currentTime As DateTime) As Boolean
        'Use the new SP to see if an employee is clocked in. If they are not clocked in, then StartShift() method should be used.
        Dim clockedIn As Boolean = False
        Try
            ' Returns the scalar the clocked-in query reports for the employee at currentTime. If
            ' an error is swallowed, the False default is returned.
            clockedIn = qryRENVATECAttendShift_CheckIfClockedIn_Scalar(employeeID, currentTime, Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return clockedIn
    End Function

    ''' <summary>
    ''' Starts a shift by employee ID. actualStartTime fills both time arguments of the procedure.
    ''' TryAdjustShift then reloads the shift held in affectedAttendShiftID and applies any analyser
    ''' changes, and a Started audit entry is written under the "POS" originator. The method returns
    ''' True only when the query reports more than zero rows.
    ''' </summary>
    Public Shared Function StartShift(ByVal employeeID As Int64, ByVal entityID As Int64, ByVal actualStartTime As DateTime, _
            ByVal shiftInfo As String, ByVal vicinityMinutes As Double, ByVal payRate As Double, ByVal jobId As Integer) As Boolean

        Dim result As Integer = 0
        Dim affectedAttendShiftID As Int64

        Try

            result = qryRENVATECAttendShift_StartShiftByEmployeeID( _
                                    employeeID, entityID, _
                                    actualStartTime, actualStartTime, _
                                    vicinityMinutes, payRate, jobId, shiftInfo, _
                                    MxProfile.CurrentOrSystemUser.UserID, Date.UtcNow, _
                                    affectedAttendShiftID, Nothing, 0, False)

            ' Runs whether or not the start succeeded. If affectedAttendShiftID does not match a
            ' stored shift, the reload finds nothing and the adjustment returns without doing
            ' anything.
            TryAdjustShift(affectedAttendShiftID)

            If result > 0 Then
                AuditService.AuditAttendanceAction(AuditItem.AuditEvent.Started, employeeID, "Started", actualStartTime, New _
                    AuditActionOriginator("POS"), entityID)
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If result <= 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Mirrors StartShift for ending a shift. affectedAttendShiftID starts at 0, and actualEndTime
    ''' fills both time arguments. The analyser adjustment runs before the Finished audit entry is
    ''' written.
    ''' </summary>
    Public Shared Function EndShift(ByVal employeeID As Int64, ByVal entityID As Int64, ByVal actualEndTime As DateTime, _
            ByVal shiftInfo As String, ByVal vicinityMinutes As Double) As Boolean

        Dim result As Integer = 0
        Dim affectedAttendShiftID As Int64 = 0

        Try
            result = qryRENVATECAttendShift_EndShiftByEmployeeID( _
                    employeeID, entityID, _
                    actualEndTime, actualEndTime, vicinityMinutes, shiftInfo, _
                    MxProfile.CurrentOrSystemUser.UserID, Date.UtcNow, _
                    affectedAttendShiftID, Nothing, 0, False)

            TryAdjustShift(affectedAttendShiftID)

            If result > 0 Then
                AuditService.AuditAttendanceAction(AuditItem.AuditEvent.Finished, employeeID, "Ended", actualEndTime, New _
                    AuditActionOriginator("POS"), entityID)
            End If


        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If result <= 0 Then
            Return False
        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' Starts a break by employee ID and passes deductFromPay straight to the query. No analyser
    ''' adjustment is made here, and a BreakStarted audit entry is written only when rows were
    ''' affected.
    ''' </summary>
    Public Shared Function StartBreak(ByVal employeeID As Int64, ByVal entityID As Int64, ByVal breakStartTime As DateTime, ByVal deductFromPay As Integer) As Boolean
        Dim result As Integer = 0

        Try

            result = qryRENVATECAttendShift_StartBreakByEmployeeID( _
                    employeeID, entityID, breakStartTime, breakStartTime, deductFromPay, _
                    MxProfile.CurrentOrSystemUser.UserID, Date.UtcNow, Nothing, 0, False)

            If result > 0 Then
                AuditService.AuditAttendanceAction(AuditItem.AuditEvent.BreakStarted, employeeID, "Started", breakStartTime, New _
                    AuditActionOriginator("POS"), entityID)
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If result <= 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Ends a break by employee ID. It has the same shape as StartBreak and writes a BreakFinished
    ''' audit entry when the query reports affected rows.
    ''' </summary>
    Public Shared Function EndBreak(ByVal employeeID As Int64, ByVal entityID As Int64, ByVal breakEndTime As DateTime, ByVal deductFromPay As Integer) As Boolean
        Dim result As Integer = 0

        Try

            result = qryRENVATECAttendShift_EndBreakByEmployeeID( _
                    employeeID, entityID, breakEndTime, breakEndTime, deductFromPay, _
                    MxProfile.CurrentOrSystemUser.UserID, Date.UtcNow, Nothing, 0, False)

            If result > 0 Then
                AuditService.AuditAttendanceAction(AuditItem.AuditEvent.BreakFinished, employeeID, "Ended", breakEndTime, New _
                    AuditActionOriginator("POS"), entityID)
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If result <= 0 Then
            Return False
        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' POS form of StartShift. The employee is identified by posIdName rather than an ID, and an
    ''' externalReference is also passed. The audit entry records posIdName as the subject.
    ''' </summary>
    Public Shared Function StartShiftFromPOS(ByVal posIdName As String, ByVal entityID As Int64, ByVal actualStartTime As DateTime, _
                        ByVal shiftInfo As String, ByVal vicinityMinutes As Double, ByVal payRate As Double, ByVal jobId As Integer, ByVal externalReference As String) As Boolean

        Dim result As Integer = 0
        Dim affectedAttendShiftID As Int64

        Try

            result = qryRENVATECAttendShift_FromPOS_StartShift( _
                                    posIdName, entityID, _
                                    actualStartTime, actualStartTime, _
                                    vicinityMinutes, payRate, jobId, shiftInfo, _
                                    MxProfile.CurrentOrSystemUser.UserID, Date.UtcNow, externalReference, _
                                    affectedAttendShiftID, Nothing, 0, False)

            TryAdjustShift(affectedAttendShiftID)

            If result > 0 Then
                AuditService.AuditAttendanceAction(AuditItem.AuditEvent.Started, posIdName, "Started", actualStartTime, New _
                    AuditActionOriginator("POS"), entityID)
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If result <= 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Reloads the shift, keeps a copy, and lets the entity's analyser adjust the loaded shift. The
    ''' shift is written back only when the copy and the adjusted shift differ. The write uses
    ''' edited flag 0 and does no audit or pay processing. This method has no Try of its own, so its
    ''' errors reach the caller's Catch.
    ''' </summary>
    Private Shared Sub TryAdjustShift(ByVal attendshiftId As Int64)
        Dim shift As AttendShift = ListByAttendShiftID_Reader(attendshiftId)
        If shift Is Nothing Then
            Return
        End If
        ' The copy is made before the adjustment so the comparison below has the unchanged values
        ' to test against.
        Dim oldShift As New AttendShift(shift)

        TryAdjustShift(shift)

        ' Uses AttendShift's own inequality operator, so only the differences that operator
        ' detects cause the write.
        If shift <> oldShift Then
            With shift
                qryRENVATECAttendShift_UpdateWithEmployeeID(.AttendShiftID, .EmployeeID, .RostStartTime, .RostEndTime, _
                    .PayStartTime, .PayEndTime, .Authorised, .StartTime, .EndTime, .CalculatePayroll, _
                    .JobID, .EditedPunchReasonID, 0, Brinofen.BusinessObjects.MxProfile.CurrentOrSystemUser.UserID, Date.UtcNow, Nothing, 0, False)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Leaves the shift untouched when the entity has no configured labour analyser. Otherwise the
    ''' analyser changes the shift object in place.
    ''' </summary>
    Private Shared Sub TryAdjustShift(ByVal shift As AttendShift)
        Dim analyser As ILabourAnalyser = AnalysisService.TryGetConfiguredLabourAnalyser(shift.EntityID)

        If analyser IsNot Nothing Then
            analyser.AdjustShift(shift)
        End If
    End Sub

    ''' <summary>
    ''' POS form of EndShift. After a successful end, it asks the resolved labour service to send a
    ''' punch authorisation message for the affected shift. That call is outside the Try, so its
    ''' exceptions do not go through the policy.
    ''' </summary>
    Public Shared Function EndShiftFromPOS(ByVal posIdName As String, ByVal entityID As Int64, ByVal actualEndTime As DateTime, _
            ByVal shiftInfo As String, ByVal vicinityMinutes As Double, ByVal externalReference As String) As Boolean

        Dim result As Integer = 0
        Dim affectedShiftId As Int64

        Try
            result = qryRENVATECAttendShift_FromPOS_EndShift( _
                    posIdName, entityID, _
                    actualEndTime, actualEndTime, vicinityMinutes, shiftInfo, _
                    MxProfile.CurrentOrSystemUser.UserID, Date.UtcNow, externalReference, _
                    affectedShiftId, _
                    Nothing, 0, False)

            TryAdjustShift(affectedShiftId)

            If result > 0 Then
                AuditService.AuditAttendanceAction(AuditItem.AuditEvent.Finished, posIdName, "Ended", actualEndTime, New _
                    AuditActionOriginator("POS"), entityID)
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If result <= 0 Then
            Return False

        Else
            ' Runs only on the success branch, after the adjustment and the audit entry, using the
            ' shift ID the end query left in affectedShiftId.
            LabourAttendShiftService.SendPunchAuthorizationMessageForAttendShift(entityID, affectedShiftId)
            Return True
        End If

    End Function


    ''' <summary>
    ''' POS form of StartBreak. The employee is found by posIdName, and the audit entry records that
    ''' name rather than an employee ID.
    ''' </summary>
    Public Shared Function StartBreakFromPOS(ByVal posIdName As String, ByVal entityID As Int64, ByVal breakStartTime As DateTime, ByVal deductFromPay As Integer) As Boolean
        Dim result As Integer = 0

        Try

            result = qryRENVATECAttendShift_FromPOS_StartBreak( _
                    posIdName, entityID, breakStartTime, breakStartTime, deductFromPay, _
                    MxProfile.CurrentOrSystemUser.UserID, Date.UtcNow, Nothing, 0, False)

            If result > 0 Then
                AuditService.AuditAttendanceAction(AuditItem.AuditEvent.BreakStarted, posIdName, "Started", breakStartTime, New _
                    AuditActionOriginator("POS"), entityID)
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If result <= 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' POS form of EndBreak. It writes a BreakFinished audit entry for posIdName when the query
    ''' reports affected rows.
    ''' </summary>
    Public Shared Function EndBreakFromPOS(ByVal posIdName As String, ByVal entityID As Int64, ByVal breakEndTime As DateTime, ByVal deductFromPay As Integer) As Boolean
        Dim result As Integer = 0

        Try

            result = qryRENVATECAttendShift_FromPOS_EndBreak( _
                    posIdName, entityID, breakEndTime, breakEndTime, deductFromPay, _
                    MxProfile.CurrentOrSystemUser.UserID, Date.UtcNow, Nothing, 0, False)

            If result > 0 Then
                AuditService.AuditAttendanceAction(AuditItem.AuditEvent.BreakFinished, posIdName, "Ended", breakEndTime, New _
                    AuditActionOriginator("POS"), entityID)
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If result <= 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Loads shifts and breaks for one employee but keeps them as separate lists, without linking
    ''' them. Shifts is always assigned once the reader opens. Breaks is assigned only when a second
    ''' result set exists. If the reader could not open and the error was swallowed, the method
    ''' returns Nothing.
    ''' </summary>
    Public Shared Function GetEmployeeAttendance(ByVal entityId As Int64, ByVal employeeId As Int64, ByVal startDate As Date, ByVal endDate As Date) As EmployeeAttendance
        Dim employeeAttendance As EmployeeAttendance = Nothing

        Try
            Using drd As IDataReader = qryRENVATECAttendShift_GetShiftsAndBreaks_Reader(entityId, employeeId, startDate, endDate, Nothing)

                employeeAttendance = New EmployeeAttendance
                employeeAttendance.Shifts = New AttendShiftList

                Do While drd.Read
                    employeeAttendance.Shifts.Add(New AttendShift(drd, False))
                Loop

                If drd.NextResult Then
                    employeeAttendance.Breaks = New AttendShiftBreakList
                    Do While drd.Read
                        employeeAttendance.Breaks.Add(New AttendShiftBreak(drd, False))
                    Loop
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return employeeAttendance
    End Function

    ''' <summary>
    ''' Web-service form of StartShift. The query takes entityID before employeeID. No analyser
    ''' adjustment is made. The audit entry has an empty subject, and its originator is the user
    ''' found for the employee.
    ''' </summary>
    Public Shared Function StartShiftFromWebService(ByVal employeeID As Int64, ByVal entityID As Int64, ByVal actualStartTime As DateTime, _
    ByVal shiftInfo As String, ByVal vicinityMinutes As Double, ByVal payRate As Double, ByVal jobId As Integer) As Boolean

        Dim result As Integer = 0

        Try

            result = qryRENVATECAttendShift_FromWebService_StartShift(entityID, employeeID, _
                        actualStartTime, vicinityMinutes, payRate, jobId, shiftInfo, _
                        MxProfile.CurrentOrSystemUser.UserID, Date.UtcNow, Nothing, 0, False)

            If result > 0 Then
                Dim user As BusinessUser = UserService.GetByEmployeeID(employeeID)

                AuditService.AuditAttendanceAction(AuditItem.AuditEvent.Started, "", "Start", actualStartTime, _
                    New AuditActionOriginator(user), entityID)
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If result <= 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Web-service form of EndShift, with the same argument order and audit pattern as
    ''' StartShiftFromWebService.
    ''' </summary>
    Public Shared Function EndShiftFromWebService(ByVal employeeID As Int64, ByVal entityID As Int64, ByVal actualEndTime As DateTime, _
                    ByVal shiftInfo As String, ByVal vicinityMinutes As Double) As Boolean

        Dim result As Integer = 0

        Try

            result = qryRENVATECAttendShift_FromWebService_EndShift(entityID, employeeID, _
                        actualEndTime, vicinityMinutes, shiftInfo, _
                        MxProfile.CurrentOrSystemUser.UserID, Date.UtcNow, Nothing, 0, False)

            If result > 0 Then
                Dim user As BusinessUser = UserService.GetByEmployeeID(employeeID)

                AuditService.AuditAttendanceAction(AuditItem.AuditEvent.Finished, "", "End", actualEndTime, New AuditActionOriginator(user), entityID)
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If result <= 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Builds a punch for validation. When the clocking validation rule is 1, it loads the
    ''' employee's attendance from 24 hours before clockTime up to clockTime, so a 14:00 punch looks
    ''' back to 14:00 the day before. Otherwise it uses empty lists. This method has no Try block.
    ''' </summary>
    Public Shared Function CreateTimePunch(ByVal entityID As Long, ByVal userId As Long, ByVal clockTime As DateTime, ByVal type As SimpleTimePunchType, Optional ByVal jobCode As Integer = -1, Optional ByVal breakLength As Integer = 0, Optional ByVal labourDay As DateTime = Nothing) As SimpleTimePunch
        Dim user As BusinessUser
        Dim attendance As EmployeeAttendance = Nothing

        user = UserService.GetByUserID_Reader(userId)

        If ConfigurationService.GetConfigurationInteger(ConfigurationEnum.TimeAttendanceClockingValidationRule, entityID) = 1 Then
            attendance = GetEmployeeAttendance(entityID, user.EmployeeID, clockTime.AddDays(-1), clockTime)
        End If

        ' A Date compared with Nothing means its default value, so an omitted labourDay falls back
        ' to the clock time.
        If labourDay = Nothing Then
            labourDay = clockTime
        End If

        If attendance Is Nothing Then
            attendance = New EmployeeAttendance(New AttendShiftList, New AttendShiftBreakList)
        End If

        Return New SimpleTimePunch(entityID, user, UserService.GetEmployeeByEmployeeID(user.EmployeeID), attendance, clockTime, type, jobCode, breakLength, labourDay)
    End Function

    ''' <summary>
    ''' Picks a validator by rule value. Rule 2 gets the entity's time-attendance rules with no
    ''' schedule info. Any other value also gets the employee's schedule. Validate records its
    ''' results on the punch, and the punch's own error list is returned.
    ''' </summary>
    Public Shared Function ValidateTimePunch(ByVal simpleTimePunch As SimpleTimePunch) As List(Of TimePunchValidationResult)
        If simpleTimePunch.User Is Nothing Then
            Throw New InvalidOperationException("SimpleTimePunch User is null.")
        End If

        ' This validator is replaced in both branches below, so its parameterless construction
        ' never does the validating.
        Dim validator As New TimePunchValidator
        Dim timeAttendanceValidatingRule As Integer = ConfigurationService.GetConfigurationInteger(ConfigurationEnum.TimeAttendanceClockingValidationRule, simpleTimePunch.EntityId)

        If timeAttendanceValidatingRule = 2 Then
            validator = New TimePunchValidator(RuleService.LoadByEntityId(BusinessObjects.BaseSystem.Rules.RuleModule.TimeAttendance, simpleTimePunch.EntityId, True, Nothing), Nothing, timeAttendanceValidatingRule)
        Else
            validator = New TimePunchValidator(RuleService.LoadByEntityId(BusinessObjects.BaseSystem.Rules.RuleModule.TimeAttendance, simpleTimePunch.EntityId, True, Nothing), ScheduleService.GetScheduleInfo(simpleTimePunch.EntityId, simpleTimePunch.User.EmployeeID), timeAttendanceValidatingRule)
        End If

        validator.Validate(simpleTimePunch)

        Return simpleTimePunch.TimePunchValidationErrors
    End Function

    ''' <summary>
    ''' Checks three things in order: that the manager exists, the manager's credentials, and the
    ''' ClockTimes permission. It returns a result with error type None only when all three pass. A
    ''' missing manager gives MissingPermission with the same message as bad credentials. Nothing is
    ''' returned only when the policy swallows an exception.
    ''' </summary>
    Public Shared Function AttemptTimePunchOverride(ByVal entityId As Long, ByVal managerId As Long, ByVal managerPassword As String, ByVal userId As Long, ByVal time As Date, ByVal type As SimpleTimePunchType, ByVal isZkScanner As Boolean) As TimePunchOverrideResult
        Dim managerUser As BusinessUser
        Dim validCredentials As Boolean

        Try
            managerUser = UserService.GetByUserID_Reader(managerId)

            If managerUser Is Nothing Then
                Return New TimePunchOverrideResult(type, TimePunchOverrideErrorType.MissingPermission, "Invalid manager user or password.", entityId, managerId, userId, time)
            End If

            If Not isZkScanner Then
                validCredentials = UserService.ValidateUserNameAndPassword(managerUser.UserName, managerPassword)
            Else
                ' With isZkScanner True, the password is not checked, so only the manager lookup
                ' and the permission check decide the result.
                validCredentials = True
            End If

            If Not validCredentials Then
                Return New TimePunchOverrideResult(type, TimePunchOverrideErrorType.InvalidCredentials, "Invalid manager user or password.", entityId, managerId, userId, time)
            End If

            If Not managerUser.HasPermission(TaskEnum.ClockTimes) Then
                Return New TimePunchOverrideResult(type, TimePunchOverrideErrorType.MissingPermission, "User does not have authorisation to override.", entityId, managerId, userId, time)
            End If

            Return New TimePunchOverrideResult(type, TimePunchOverrideErrorType.None, Nothing, entityId, managerId, userId, time)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return Nothing
    End Function

End Class
