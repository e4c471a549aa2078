' Exposes workflow templates, task definitions, schedules, zone links, dependencies, overrides and
' per-day run instances as service calls over the WorkFlowData and WorkFlowInstanceData query
' classes and an injected auto-start-poll repository. Nearly every method has the same shape. It
' calls the data layer inside Try and hands any exception to the exception policy named "Service
' Policy". It rethrows only when HandleException returns True; otherwise it falls through to a
' default result such as Nothing, -1 or Long.MinValue. Reader-based methods wrap the returned
' IDataReader in Using, so it is disposed once the business object has been built from it. The
' central path is the private CreateWorkFlowInstance, which opens a SQL transaction, gets the
' day's generated task rows, prunes them by schedule and zone, expands holder tasks into
' action-item rows, removes overridden tasks, commits and then audits.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Common.Attributes
Imports Brinofen.BusinessObjects.Loyalty
Imports Brinofen.Common.Interfaces.Exports
Imports Brinofen.Data
Imports Brinofen.Services.Common
Imports Brinofen.Services.Interfaces
Imports Brinofen.Data.Interfaces
Imports Brinofen.Data.Core.Interfaces
Imports Brinofen.Services.Loyalty.Interfaces
Imports Brinofen.Common
Imports Brinofen.Core.BusinessObjects
Imports Brinofen.Configuration
Imports RENVATEC.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Most members are Shared. GetAutoStartPolls, InsertAutoStartPolls and DeleteAutoStartPoll are the
''' only instance methods and the only code that touches the repository field, so only those three
''' need a constructed WorkflowService. Everything else is called through the type name.
''' </summary>
Public Class WorkflowService
    Implements IWorkflowService

    ''' <summary>
    ''' Assigned once in the constructor and never replaced. Every use sits inside a Try block, so a
    ''' Nothing repository would surface as an exception routed through the exception policy like
    ''' any data failure.
    ''' </summary>
    Private ReadOnly _workflowAutoStartPollRepository As IWorkFlowTasksAutoStartPollRepository


    Public Sub New(ByVal workflowAutoStartPollRepository As IWorkFlowTasksAutoStartPollRepository)
        _workflowAutoStartPollRepository = workflowAutoStartPollRepository
    End Sub


#Region "Methods"

#Region "Task Methods"

    ''' <summary>
    ''' Returns a datarow representing a workflow task template.
    ''' </summary>
    ''' <param name="taskID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetTaskDetails(ByVal taskID As Long) As DataRow
        ' Starts as Nothing, so if the policy absorbs a data failure the helper check below
        ' receives Nothing rather than an unassigned variable.
        Dim ds As DataSet = Nothing

        Try
            '' Call data method and return ds
            ds = WorkFlowData.qryRENVATECWorkFlow_GetTaskDetails(taskID)

        Catch ex As Exception
            ' HandleException runs the handlers configured for "Service Policy" and returns True
            ' when the policy asks for a rethrow. The bare Throw then rethrows the caught
            ' exception. A False result lets execution continue to the default return. Every Catch
            ' in this class uses this pattern.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(ds) Then
            ' Only the first row of the first table is handed back; any further rows the query
            ' yields are ignored.
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns a WorkflowTask represeting a workflow task template.
    ''' </summary>
    ''' <param name="taskID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetTaskDetails_Reader(ByVal taskID As Long) As WorkflowTask
        ' Left unassigned until the data call returns; it is disposed by the Using block below.
        Dim reader As IDataReader
        Dim task As WorkflowTask = Nothing

        Try
            '' Call data method and return ds
            reader = WorkFlowData.qryRENVATECWorkFlow_GetTaskDetails_Reader(taskID)
            Using reader
                ' Only the first record is read. The WorkflowTask constructor gets the reader
                ' while it is positioned on that record and before Using disposes it. An empty
                ' result leaves task as Nothing.
                If reader.Read Then
                    task = New WorkflowTask(reader)
                End If
            End Using


        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return task


    End Function

    ''' <summary>
    ''' Returns a WorkflowTask represeting a workflow task template.
    ''' </summary>
    ''' <param name="workflowStatusID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetTaskInstanceByWorkflowStatusID_Reader(ByVal workflowStatusID As Long) As WorkflowTaskInstance
        ' Same pattern as GetTaskDetails_Reader, but keyed by a status row ID and read through
        ' WorkFlowInstanceData, so it returns a task instance of a run rather than a template
        ' task.
        Dim reader As IDataReader
        Dim taskInstance As WorkflowTaskInstance = Nothing

        Try
            '' Call data method and return ds
            reader = WorkFlowInstanceData.qryRENVATECWorkFlow_GetTaskInstanceByWorkflowStatusID_Reader(workflowStatusID)
            Using reader
                ' First matching record wins. No record, or a failure the policy absorbed, returns
                ' Nothing, which SetTaskToBegin turns into its placeholder audit text.
                If reader.Read Then
                    taskInstance = New WorkflowTaskInstance(reader)
                End If
            End Using


        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return taskInstance


    End Function

    ''' <summary>
    ''' Returns a dataset containing all dependencies of a given workflow task template.
    ''' </summary>
    ''' <param name="taskID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetDependencies(ByVal taskID As Long) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = WorkFlowData.qryRENVATECWorkFlow_GetDependencies(taskID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Unlike the single-row getters, this returns the whole DataSet. The DataSetValid check
        ' decides between handing it back and returning Nothing, so callers must test for Nothing
        ' before reading Tables(0).
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function


    ''' <summary>
    ''' Returns a dataset containing all overrides of a given workflow task template.
    ''' </summary>
    ''' <param name="taskID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetOverrides(ByVal taskID As Long) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = WorkFlowData.qryRENVATECWorkFlow_GetOverrides(taskID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Same contract as GetDependencies: the full DataSet when DataSetValid accepts it,
        ' otherwise Nothing.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' Returns a dataset containing all AutoStartPoll Tasks associated with a task template.
    ''' </summary>
    ''' <param name="taskID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAutoStartPolls(ByVal taskId As Long) As DataSet Implements IWorkflowService.GetAutoStartPolls
        ' The repository returns typed WorkFlowTasksAutoStartPoll objects, and this method
        ' flattens them into a new DataSet holding one table.
        Dim dsDataset = New DataSet()
        Dim autoStartPolls As IList(Of WorkFlowTasksAutoStartPoll)
        Try
            autoStartPolls = _workflowAutoStartPollRepository.GetAutoStartPolls(taskId)
            Dim dtAutoStartPolls As New DataTable()
            ' Columns.Add with only a name creates String columns, so the IDs stored below are
            ' converted to text. Consumers reading WorkFlowAutoStartPollID, TaskID or
            ' AutoStartPollID get strings, not Longs.
            dtAutoStartPolls.Columns.Add("WorkFlowAutoStartPollID")
            dtAutoStartPolls.Columns.Add("TaskID")
            dtAutoStartPolls.Columns.Add("AutoStartPollID")
            dtAutoStartPolls.Columns.Add("Description")

            ' Row values are positional and must follow the column order above: the object's Id,
            ' TaskId, AutoStartPollTaskId and AutoStartTaskName. An empty list still yields a
            ' table with zero rows.
            For Each AutoStartPoll In autoStartPolls
                dtAutoStartPolls.Rows.Add(AutoStartPoll.Id, AutoStartPoll.TaskId, AutoStartPoll.AutoStartPollTaskId,
                                          AutoStartPoll.AutoStartTaskName)
            Next
            ' The table is attached only after every row is added. If the repository call throws
            ' and the policy absorbs it, the DataSet reaching the check below has no tables at
            ' all.
            dsDataset.Tables.Add(dtAutoStartPolls)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(dsDataset) Then
            Return dsDataset
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' Inserts a workflow task template based on the parameters passed in and returns the task ID.
    ''' </summary>
    ''' <param name="templateId"></param>
    ''' <param name="description"></param>
    ''' <param name="taskParentID"></param>
    ''' <param name="repeatEnabled"></param>
    ''' <param name="confirmComplete"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function InsertTask(ByVal templateId As Long, _
                                      ByVal description As String, _
                                      ByVal taskParentID As Long, _
                                      ByVal repeatEnabled As Boolean, _
                                      ByVal confirmComplete As Boolean, _
                                      ByVal allowReadOnlyAccess As Boolean, _
                                      ByVal contextCompleteOverridesConfirmationQuery As Boolean, _
                                      ByVal scheduleID As Long, _
                                      ByVal active As Boolean, _
                                      ByVal isHolder As Boolean, _
                                      ByVal startTime As String, _
                                      ByVal endTime As String, _
                                      ByVal runOnce As Boolean, _
                                      ByVal disableClickAfterComplete As Boolean, _
                                      ByVal newBrowserWindow As Boolean, _
                                      ByVal reportInDashboard As Boolean, _
                                      ByVal autoRollback As Boolean) As Long

        Dim ds As DataSet = Nothing

        Try
            ' All seventeen arguments are forwarded positionally in declaration order, so the data
            ' method's parameter list must keep the same order. startTime and endTime are passed
            ' as strings, not dates.
            ds = WorkFlowData.qryRENVATECWorkFlow_InsertTask( _
                        templateId, _
                        description, _
                        taskParentID, _
                        repeatEnabled, _
                        confirmComplete, _
                        allowReadOnlyAccess, _
                        contextCompleteOverridesConfirmationQuery, _
                        scheduleID, _
                        active, _
                        isHolder, _
                        startTime, _
                        endTime, _
                        runOnce, _
                        disableClickAfterComplete, _
                        newBrowserWindow, _
                        reportInDashboard, _
                        autoRollback)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(ds) Then
            ' The new task ID is taken from the first column of the first row and converted
            ' implicitly to Long on return. Long.MinValue below means no ID came back, including
            ' after an absorbed insert failure.
            Return ds.Tables(0).Rows(0)(0)
        Else
            Return Long.MinValue
        End If

    End Function

#End Region  '' end #region "Task Methods"

#Region "Date Pattern Methods"

    ''' <summary>
    ''' Retrieves a dataset containing the schedule for a workflow task template.
    ''' </summary>
    ''' <param name="datePatternId"></param>
    ''' <returns></returns>
    ''' <remarks>Replace with GetDatepatternObject</remarks>
    <Obsolete("Replaced by GetDatePatternObject")> _
    Public Shared Function GetDatePattern(ByVal datePatternId As Long) As DataSet
        ' Marked Obsolete so new references are flagged in favor of GetDatePatternObject, which
        ' returns a typed pattern instead of a DataSet.
        Dim ds As DataSet = Nothing
        Try
            ' the Workflow procedures use 'tbSchedule' because they set up the real names BEFORE
            ' TrimParms is run.

            ds = WorkFlowData.qryRENVATECWorkFlow_GetDatePattern(datePatternId, "tbSchedule")

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' A DataSet that fails DataSetValid becomes Nothing, so callers must handle Nothing as
        ' well as a populated set.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Retrieves a datepattern object representing the schedule for a workflow task template.
    ''' </summary>
    ''' <param name="datePatternID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetDatePatternObject(ByVal datePatternID As Long) As DatePattern
        Dim reader As IDataReader
        Dim pattern As DatePattern = Nothing
        Try
            reader = WorkFlowData.qryRENVATECWorkFlow_GetDatePattern_Reader(datePatternID)
            Using reader
                If reader.Read() Then
                    ' Only the first record becomes a DatePattern. GetSchedule builds its pattern
                    ' with the same constructor and True argument, so both paths produce patterns
                    ' alike from a row.
                    pattern = New DatePattern(reader, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return pattern
    End Function


    'Inserts a date Pattern and returns the datepattern ID
    Public Shared Function InsertDatePattern(ByVal datePattern As DatePattern) As Long
        With datePattern
            ' Frequency and OffSet are converted with CType to Integer before forwarding, and the
            ' rest follow the private overload's parameter order. The object's DatePatternID is
            ' not passed, because this call creates a new pattern and returns its ID.
            Return InsertDatePattern(CType(.Frequency, Integer),
                                     .Interval,
                                     CType(.OffSet, Integer),
                                     .MonthDay,
                                     .DateMonth,
                                     .Occurences,
                                     .StartDate,
                                     .EndDate,
                                     .DaysOfWeek)
        End With

    End Function

    ''' <summary>
    ''' Inserts a date pattern for a workflow task template and returns the date pattern ID.
    ''' </summary>
    ''' <param name="frequency"></param>
    ''' <param name="interval"></param>
    ''' <param name="offSet"></param>
    ''' <param name="monthDay"></param>
    ''' <param name="dateMonth"></param>
    ''' <param name="occurences"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function InsertDatePattern(ByVal frequency As Integer, _
                                              ByVal interval As Integer, _
                                              ByVal offSet As Integer, _
                                              ByVal monthDay As Integer, _
                                              ByVal dateMonth As Integer, _
                                              ByVal occurences As Integer, _
                                              ByVal startDate As Date, _
                                              ByVal endDate As Date, _
                                              ByVal daysOfWeek As String) As Long
        Dim ds As DataSet = Nothing

        Try
            ' The nine values go positionally to the insert query; daysOfWeek is passed through as
            ' the string the pattern already holds.
            ds = WorkFlowData.qryRENVATECWorkFlow_InsertDatePattern( _
                frequency, _
                interval, _
                offSet, _
                monthDay, _
                dateMonth, _
                occurences, _
                startDate, _
                endDate, _
                daysOfWeek)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(ds) And ServicesUtility.DataSetHasRows(ds) Then
            ' The first cell of the first row is turned into a Long by MxDataUtility.LongValue.
            ' When the set has no rows, including after an absorbed failure, Long.MinValue is
            ' returned, so callers should test for it before storing the ID on a task.
            Return MxDataUtility.LongValue(ds.Tables(0).Rows(0)(0))
        Else
            Return Long.MinValue
        End If

    End Function

    'Date Pattern update
    Public Overloads Shared Function UpdateDatePattern(ByVal datePattern As DatePattern) As Integer
        With datePattern
            ' Unlike the insert, the update also forwards DatePatternID as the last argument,
            ' which identifies the stored pattern being overwritten.
            Return UpdateDatePattern(CType(.Frequency, Integer),
                       .Interval,
                       CType(.OffSet, Integer),
                       .MonthDay,
                       .DateMonth,
                       .Occurences,
                       .StartDate,
                       .EndDate,
                       .DaysOfWeek,
                       .DatePatternID)
        End With
    End Function

    ''' <summary>
    ''' Updates a datepattern.
    ''' </summary>
    ''' <param name="frequency"></param>
    ''' <param name="interval"></param>
    ''' <param name="offSet"></param>
    ''' <param name="monthDay"></param>
    ''' <param name="dateMonth"></param>
    ''' <param name="occurences"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="datePatternID"></param>
    ''' <remarks></remarks>
    Private Overloads Shared Function UpdateDatePattern(ByVal frequency As Integer, _
                                              ByVal interval As Integer, _
                                              ByVal offSet As Integer, _
                                              ByVal monthDay As Integer, _
                                              ByVal dateMonth As Integer, _
                                              ByVal occurences As Integer, _
                                              ByVal startDate As Date, _
                                              ByVal endDate As Date, _
                                              ByVal daysOfWeek As String, _
                                              ByVal datePatternID As Long) As Integer
        ' Has no explicit initial value, so it stays 0 when the policy absorbs a failure, whereas
        ' most other write methods here start at -1.
        Dim returnValue As Integer
        Try
            returnValue = WorkFlowData.qryRENVATECWorkFlow_UpdateDatePattern( _
                frequency, interval, offSet, monthDay, dateMonth, _
                occurences, startDate, endDate, _
                daysOfWeek, _
                datePatternID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Joins day numbers with "#" in array order. For example, {1, 3, 5} becomes "1#3#5" and {2}
    ''' becomes "2". An empty array gives an empty string and Nothing gives Nothing. Duplicates and
    ''' out-of-range numbers are kept as given.
    ''' </summary>
    Private Shared Function EncodeDaysOfWeek(ByVal daysOfWeek() As Integer) As String
        Dim rt As String = Nothing
        If Not daysOfWeek Is Nothing Then
            Dim first As Boolean = True
            Dim sb As New System.Text.StringBuilder

            For Each day As Integer In daysOfWeek
                ' The first flag suppresses the separator only before the first entry. IIf
                ' evaluates both branches, which does no harm here because both are constant
                ' strings.
                sb.AppendFormat("{0}{1}", IIf(first, String.Empty, "#"), day)
                first = False
            Next

            rt = sb.ToString
        End If

        Return rt
    End Function

#End Region  '' end #region "Date Pattern Methods"

#Region "Template Methods"

    ''' <summary>
    ''' Deletes a workflow task template.
    ''' </summary>
    ''' <param name="templateID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function TemplateDelete(ByVal templateID As Long) As Integer
        ' -1 is what the caller gets when the policy absorbs the failure; otherwise the value is
        ' whatever integer the delete query returns.
        Dim returnValue As Integer = -1

        Try
            returnValue = WorkFlowData.qryRENVATECWorkFlow_DeleteTemplate(templateID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Writes the given settings for the task identified by taskID. Compared with InsertTask, it
    ''' adds an action link, a rollback-disabled flag, a not-complete message and a tool tip, and
    ''' has no template, parent, schedule, active or holder arguments.
    ''' </summary>
    Public Shared Function SaveTask(ByVal description As String, _
                                    ByVal actionLink As String, _
                                    ByVal repeatEnabled As Boolean, _
                                    ByVal rollbackDisabled As Boolean, _
                                    ByVal confirmComplete As Boolean, _
                                    ByVal allowReadOnlyAccess As Boolean, _
                                    ByVal contextCompleteOverridesConfirmationQuery As Boolean, _
                                    ByVal taskID As Long, _
                                    ByVal notCompleteMessage As String, _
                                    ByVal toolTip As String, _
                                    ByVal startTime As String, _
                                    ByVal endTime As String, _
                                    ByVal runOnce As Boolean, _
                                    ByVal disableClickAfterComplete As Boolean, _
                                    ByVal newBrowserWindow As Boolean, _
                                    ByVal reportInDashboard As Boolean, _
                                    ByVal autoRollback As Boolean) As Integer
        Dim returnValue As Integer = -1
        Try
            ' The arguments are written with capitalised names, but Visual Basic identifiers are
            ' case-insensitive, so each one is the parameter of the same name. Order matters
            ' because they are passed positionally, with autoRollback last.
            returnValue = WorkFlowData.qryRENVATECWorkFlow_SaveTask( _
                                    Description, _
                                    ActionLink, _
                                    RepeatEnabled, _
                                    RollbackDisabled, _
                                    ConfirmComplete, _
                                    AllowReadOnlyAccess, _
                                    ContextCompleteOverridesConfirmationQuery, _
                                    TaskID, _
                                    NotCompleteMessage, _
                                    ToolTip, _
                                    StartTime, _
                                    EndTime, _
                                    RunOnce, _
                                    DisableClickAfterComplete, _
                                    NewBrowserWindow, _
                                    ReportInDashboard, _
                                    autoRollback)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Retrieves all the completd tasks for which rollbacks have been enabled.
    ''' </summary>
    ''' <param name="instanceID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetCompletedTasksWithAutoRollback(ByVal instanceID As Long) As WorkflowTaskInstanceList
        Dim reader As IDataReader
        Dim completedTasksWithAutoRollback As WorkflowTaskInstanceList = Nothing

        Try

            '' Call data method and return reader
            reader = WorkFlowData.qryRENVATECWorkFlow_GetCompletedTasksWithAutoRollback_Reader(instanceID)
            Using reader
                ' The list is built from every row the reader yields, inside the Using block. An
                ' absorbed failure leaves the result as Nothing rather than an empty list.
                completedTasksWithAutoRollback = New WorkflowTaskInstanceList(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try


        Return completedTasksWithAutoRollback

    End Function

    ''' <summary>
    ''' Returns the task's own not-complete text, or the fixed default when no row comes back, the
    ''' column is DBNull or it is an empty string.
    ''' </summary>
    Public Shared Function GetTaskNotCompleteMessage(ByVal taskID As Long) As String
        Dim ds As DataSet = Nothing
        Dim messageDefault As String = "Task has not been completed yet"

        Try
            ds = WorkFlowData.qryRENVATECWorkFlow_GetTaskNotCompleteMessage(taskID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' AndAlso short-circuits left to right, so the IsDBNull test guards the CStr conversion,
        ' which would throw on DBNull.Value. A message made only of spaces is not empty and is
        ' returned as it is.
        If ServicesUtility.DataSetHasRows(ds) AndAlso _
           Not IsDBNull(ds.Tables(0).Rows(0)("notCompleteMessage")) AndAlso _
           CStr(ds.Tables(0).Rows(0)("notCompleteMessage")) <> String.Empty Then

            messageDefault = CStr(ds.Tables(0).Rows(0)("notCompleteMessage"))

        End If

        Return messageDefault
    End Function

    ''' <summary>
    ''' Returns a dataset containing all tasks of a given workflow template.
    ''' </summary>
    ''' <param name="templateID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetByTemplate(ByVal templateID As Long) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = WorkFlowData.qryRENVATECWorkFlow_GetByTemplate(templateID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Returns the whole DataSet of the template's tasks, or Nothing when DataSetValid rejects
        ' it.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Alters the sort order of a workflow task template.
    ''' </summary>
    ''' <param name="taskParentID"></param>
    ''' <param name="sequenceNo"></param>
    ''' <param name="taskID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function UpdateTask(ByVal taskParentID As Long, ByVal sequenceNo As Long, _
                                    ByVal taskID As Long) As Integer
        Dim returnValue As Integer = -1

        Try
            ' Sets the parent and the sequence number of taskID in one call, so reordering a task
            ' also requires passing its current or new parent ID.
            returnValue = WorkFlowData.qryRENVATECWorkFlow_UpdateTask(taskParentID, sequenceNo, taskID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Marks a workflow task template as inactive.
    ''' </summary>
    ''' <param name="taskID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function MakeTaskInactive(ByVal taskID As Long) As Integer
        Dim returnValue As Integer = -1

        Try
            ' The returned integer comes straight from the data method; -1 means the policy
            ' absorbed a failure.
            returnValue = WorkFlowData.qryRENVATECWorkFlow_MakeTaskInactive(taskID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

#End Region  '' end #region "Template Methods"

#Region "Dependencies/Overrides Methods"

    ''' <summary>
    ''' Inserts a task-dependency relationship.
    ''' </summary>
    ''' <param name="taskID"></param>
    ''' <param name="dependentTaskID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function InsertDependency(ByVal taskID As Long, ByVal dependentTaskID As Long) As Integer
        Dim returnValue As Integer = -1

        Try
            ' The two IDs are passed in this order, so swapping them would record a different
            ' relationship.
            returnValue = WorkFlowData.qryRENVATECWorkFlow_InsertDependency(taskID, dependentTaskID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Creates an override relationship between two workflow tasks.
    ''' </summary>
    ''' <param name="taskID"></param>
    ''' <param name="overridenTaskID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function InsertOverrides(ByVal taskID As Long, ByVal overridenTaskID As Long) As Integer
        Dim returnValue As Integer = -1

        Try
            ' As with InsertDependency, argument order decides which task overrides which.
            returnValue = WorkFlowData.qryRENVATECWorkFlow_InsertOverrides(taskID, overridenTaskID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function
    ''' <summary>
    ''' Adds a WorkFlowTasksAutoStartPoll Relationship for specified workflow Task
    ''' </summary>
    ''' <param name="taskId"></param>
    ''' <param name="autoStartPollTaskId"></param>
    ''' <remarks></remarks>
    Public Sub InsertAutoStartPolls(ByVal taskId As Long, ByVal autoStartPollTaskId As Long) Implements IWorkflowService.InsertAutoStartPolls
        ' Returns nothing, so unlike the dependency and override inserts, a failure absorbed by
        ' the policy cannot be seen by the caller at all.
        Try
            _workflowAutoStartPollRepository.InsertWorkFlowTasksAutoStartPoll(taskId, autoStartPollTaskId)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Deletes a task-dependency relationship.
    ''' </summary>
    ''' <param name="workFlowDependencyID"></param>
    ''' <remarks></remarks>
    Public Shared Function DeleteDependency(ByVal workFlowDependencyID As Long) As Integer
        Dim returnValue As Integer = -1

        Try
            ' Deletes by the relationship row's own ID, not by the pair of task IDs used when
            ' inserting it.
            returnValue = WorkFlowData.qryRENVATECWorkFlow_DeleteDependency(workFlowDependencyID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Deletes a given override 
    ''' </summary>
    ''' <param name="overrideID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DeleteOverride(ByVal overrideID As Long) As Integer
        Dim returnValue As Integer = -1

        Try
            ' Takes the override row's own ID, mirroring DeleteDependency.
            returnValue = WorkFlowData.qryRENVATECWorkFlow_DeleteOverride(overrideID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function
    ''' <summary>
    ''' Deletes the WorkFlowTasksAutoStartPool Relationship
    ''' </summary>
    ''' <param name="workFlowAutoStartPollId"></param>
    ''' <remarks></remarks>
    Public Sub DeleteAutoStartPoll(ByVal workFlowAutoStartPollId As Long) Implements IWorkflowService.DeleteAutoStartPoll
        Try
            ' The parameter is named after the WorkFlowAutoStartPollID column that
            ' GetAutoStartPolls fills from each object's Id, not after a task ID.
            _workflowAutoStartPollRepository.DeleteWorkFlowTasksAutoStartPoll(workFlowAutoStartPollId)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub

#End Region  '' end #region "Dependencies/Overrides Methods"

#Region "Listing Methods"


    ''' <summary>
    ''' Returns a dataset containing all workflow tasks in the system.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ListAll() As DataSet
        Dim ds As DataSet = Nothing

        Try
            ' Takes no filter, so the result covers every task the query returns, or Nothing when
            ' DataSetValid rejects the set.
            ds = WorkFlowData.qryRENVATECWorkFlow_ListAll()

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

#End Region  '' end #region "Listing Methods"


#Region "Template Methods"

    ''' <summary>
    ''' Returns a datarow containing details on a specific template
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetTemplateDetails(ByVal templateID As Long) As DataRow
        Dim ds As DataSet = Nothing

        Try
            ds = WorkFlowData.qryRENVATECWorkFlow_GetTemplateDetails(templateID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(ds) Then
            ' Only the first row of the first table is used; no rows, or an absorbed failure,
            ' returns Nothing.
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Selects a template's entity id
    ''' </summary>
    ''' <param name="templateID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SelectTemplateEntity(ByVal templateID As Long) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = WorkFlowData.qryRENVATECWorkFlow_SelectTemplateEntity(templateID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Returns the full DataSet from the entity lookup, or Nothing when DataSetValid rejects
        ' it.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Creates a workflow task template and returns the new template ID.
    ''' </summary>
    ''' <param name="templateName"></param>
    ''' <param name="description"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CreateTemplate(ByVal templateName As String, ByVal description As String, ByVal defaultTemplate As Boolean) As Long
        Dim ds As DataSet = Nothing

        Try
            ds = WorkFlowData.qryRENVATECWorkFlow_CreateTemplate(templateName, description, defaultTemplate)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(ds) Then
            ' The new template ID is the first cell of the first row, converted implicitly to
            ' Long. Long.MinValue signals that no row came back.
            Return ds.Tables(0).Rows(0)(0)
        Else
            Return Long.MinValue
        End If
    End Function

    ''' <summary>
    ''' Updates a template's name and description
    ''' </summary>
    ''' <param name="templateName"></param>
    ''' <param name="description"></param>
    ''' <param name="templateID"></param>
    ''' <remarks></remarks>
    Public Shared Function UpdateTemplate(ByVal templateName As String, ByVal description As String, ByVal defaultTemplate As Boolean, ByVal templateID As Long) As Integer
        Dim ReturnValue As Integer = -1

        Try
            ' All four values go positionally, with templateID last selecting the row. -1 is
            ' returned if the policy absorbs a failure.
            ReturnValue = WorkFlowData.qryRENVATECWorkFlow_UpdateTemplate(templateName, description, defaultTemplate, templateID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Deletes a template's entity id.
    ''' </summary>
    ''' <param name="templateID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DeleteTemplateEntity(ByVal templateID As Long) As Integer
        Dim returnValue As Integer = -1

        Try
            ' Removes the template's entity link by template ID alone, so every link row the query
            ' matches for that template is affected.
            returnValue = WorkFlowData.qryRENVATECWorkFlow_DeleteTemplateEntity(templateID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Inserts the the workflow into workflow_entity map with the current user entity id
    ''' </summary>
    ''' <param name="templateId">workflow template id</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function InsertTemplateEntity(ByVal templateId As Long, ByVal entityId As Long) As Integer
        Dim ReturnValue As Integer = -1

        Try
            ' The entity linked to the template comes only from the entityId argument; no current
            ' user or session is consulted here.
            ReturnValue = WorkFlowData.qryRENVATECWorkFlow_InsertTemplateEntity(templateId, entityId)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return ReturnValue
    End Function

    Public Shared Function ListAllTemplates(ByVal entityID As Long) As WorkflowTemplateList
        Dim reader As IDataReader
        Dim templateList As WorkflowTemplateList = Nothing

        Try

            '' Call data method and return reader list
            reader = WorkFlowData.qryRENVATECWorkFlowTemplate_ListAll_Reader(entityID)
            Using reader
                ' The template list is built from every row of the reader, which the query filters
                ' by entityID. The result is Nothing only after an absorbed failure.
                templateList = New WorkflowTemplateList(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return templateList
    End Function

#End Region  '' end #region "Template Methods"

#Region "Instance Methods"

    ''' <summary>
    ''' Status codes for task status rows. CreateWorkFlowInstance writes the literals 4 and 1, which
    ''' are Completed and Incomplete here, so renumbering these members would separate them from
    ''' those literals.
    ''' </summary>
    Public Enum WorkFlowStatus
        NotStarted = 0
        Incomplete = 1
        Pending = 2
        WaitingOnDependency = 3
        Completed = 4
        TaskError = 5
        Overridden = 6
        Running = 7

    End Enum
    Public Shared Function GetTasksByInstanceID(ByVal instanceID As Long) As DataSet

        Dim ds As DataSet = Nothing

        Try
            ' Unlike most template reads, this goes through WorkFlowInstanceData because it reads
            ' the task rows of one run.
            ds = WorkFlowInstanceData.qryRENVATECWorkFlow_GetTasksByInstanceID(instanceID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Return ds

        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' Uses the entity's current local time and its current trading day from EntityService, so the
    ''' run is for whatever day the site is in at call time. Leaving templateID at Long.MinValue
    ''' selects the default-template path.
    ''' </summary>
    Public Shared Function CreateWorkFlowInstance(ByVal entityID As Long, ByVal userid As Long, _
                                                  ByVal templateName As String, _
                                                  Optional ByVal templateID As Long = Long.MinValue) As Long
        Return CreateWorkFlowInstance(entityID, userid, templateName, EntityService.GetLocalEntityTime(entityID), EntityService.GetEntityCurrentTradingDay(entityID, True), templateID)
    End Function
    Public Shared Function CreateWorkFlowInstanceForDate(ByVal entityID As Long, ByVal userid As Long, ByVal templateName As String, ByVal businessDate As Date, Optional ByVal templateID As Long = Long.MinValue) As Long

        ' Looks up the day record for the given calendar date and uses its DayOpen as the creation
        ' time, so a chosen business date gets that day's opening time instead of the clock. A
        ' Nothing result would raise NullReferenceException here, before any transaction is
        ' opened.
        Dim todayDay As MxDay = MXDayService.GetForCalendarDay_ReturnDay(entityID, businessDate)
        Return CreateWorkFlowInstance(entityID, userid, templateName, todayDay.DayOpen, businessDate, templateID)
    End Function

    ''' <summary>
    ''' Builds one site's workflow run for one trading day inside a single SQL transaction. It
    ''' returns the new instance ID. It returns Long.MinValue when no task was scheduled or
    ''' when a step before the commit failed. Exceptions go to the exception policy; one raised
    ''' before the commit is rolled back and rethrown when the policy asks for it.
    ''' </summary>
    Private Shared Function CreateWorkFlowInstance(ByVal entityID As Long, ByVal userid As Long, ByVal templateName As String, ByVal todayDateTime As Date, ByVal tradingDay As Date, Optional ByVal templateID As Long = Long.MinValue) As Long
        ' Starts at Long.MinValue, the value returned when no run is created. It is overwritten in
        ' the task loop and set back to Long.MinValue if anything fails before commit.
        Dim instanceID As Long = Long.MinValue
        Dim transaction As SqlClient.SqlTransaction

        ' Opened before Try so the Catch can always roll it back. Every query below that receives
        ' this transaction joins it, so one rollback undoes task generation, pruning and holder
        ' expansion together.
        transaction = DataUtility.BeginTransaction()
        ' Separates failures before and after CommitTransaction. The Catch rolls back, and may
        ' rethrow, only while this is False.
        Dim committed As Boolean = False

        Try
            Dim instanceTasks As WorkflowTaskInstanceList

            ' Long.MinValue means no specific template: the default query picks the tasks by
            ' template name. Any other value uses the template-specific query.
            If templateID = Long.MinValue Then
                instanceTasks = CreateInstanceTasksDefault(entityID, userid, todayDateTime, tradingDay, templateName, transaction)
            Else
                instanceTasks = CreateInstanceTasks(entityID, userid, todayDateTime, tradingDay, templateName, templateID, transaction)
            End If


            ' If a generator's failure was absorbed by the policy, instanceTasks is Nothing, so
            ' this Count access throws and the Catch below rolls the transaction back.
            If instanceTasks.Count = 0 Then
                'Do not create anything for this template and entity, it wasn't scheduled to run this day
                DataUtility.RollbackTransaction(transaction)
                ' Returning from inside Try skips the Catch, so the rollback on the previous line
                ' is what discards the generated rows; instanceID is still Long.MinValue here.
                Return instanceID
            End If

            'we have to load all of the zones associated with the template
            Dim entityZoneList As ZoneList = EntityZoneService.GetAllZonesForEntity(entityID)

            'For all the tasks we need to create, find those that are determined to be zeroz only (zones) tasks, verify that the user
            '  is not in one of the zones of the 0-zone tasks, and delete the tasks where not zone is found.
            '  don't delete the 0-zone tasks, there's only one instance for all zones the workflow naturally applies to
            For Each instanceTask As WorkflowTaskInstance In instanceTasks
                'track the instance ID
                instanceID = instanceTask.InstanceID
                ' Each pass also overwrites instanceID, so the value used for override cleanup and
                ' auditing is the last task's InstanceID, whether or not that task was deleted.
                Dim taskDeleted As Boolean = False



                'Delete any tasks that don't match the schedule.
                Dim schedule As DatePattern = GetSchedule(instanceTask.scheduleID, transaction)
                ' The schedule is read on the run's transaction, and only the date part of
                ' tradingDay is compared. If no pattern row exists, GetSchedule returns Nothing,
                ' MatchesDate throws, and the whole run is rolled back.
                If Not schedule.MatchesDate(tradingDay.Date) Then
                    'The task is not scheduled for today.
                    WorkFlowInstanceData.qryRENVATECWorkFlow_DeleteInstanceTask(instanceTask.WorkFlowStatusID, transaction)
                    taskDeleted = True
                Else
                    'Check Zones for the Workflow Task, just in case there are 0 zones
                    Dim requiredZoneFound As Boolean = False
                    ' Called without the transaction argument, unlike the schedule read and the
                    ' deletes around it.
                    Dim workFlowTasksZones As WorkflowTasksZonesList = GetZonesForTaskID(instanceTask.TaskID)

                    ' Nested search for any zone shared by the task and the entity. For example,
                    ' task zones {3, 7} and entity zones {2, 7} match on 7 and the task stays;
                    ' entity zones {2} alone give no match and the task row is deleted.
                    For Each workFlowTasksZone As WorkflowTasksZones In workFlowTasksZones
                        For Each entityZone As Zone In entityZoneList
                            If workFlowTasksZone.ZoneID = entityZone.ZoneId Then
                                requiredZoneFound = True
                                ' Exit For leaves only the inner loop; the flag test after it
                                ' stops the outer loop as well.
                                Exit For
                            End If
                        Next
                        If requiredZoneFound Then Exit For
                    Next

                    ' A task with no zone links applies to every zone of the entity and is kept.
                    ' Deletion happens only when links exist and none of them overlaps the
                    ' entity's zones.
                    If requiredZoneFound = False AndAlso workFlowTasksZones.Count > 0 Then
                        'The user is not assigned to any zones required for this task.  Delete the one-zone task that shouldn't apply to the user
                        WorkFlowInstanceData.qryRENVATECWorkFlow_DeleteInstanceTask(instanceTask.WorkFlowStatusID, transaction)
                        taskDeleted = True
                    End If
                End If


                ' This check is skipped when the task was deleted above for schedule or
                ' zone reasons.
                If instanceTask.isHolder AndAlso Not taskDeleted Then


                    'If an activeHolder then find all of the actionItems falling in the timeframe of the holder StartTime/EndTime
                    'If the ActionItem Actiontype is 'inject workflow' then add the injected WorkflowChildTasks to the WorkflowTaskInstance
                    'CreateTasksStatus for Holders and that are ActionItems as Not Started
                    'When child workflow tasks are completed and the holder try to mark as complete
                    'Use the calling sequence SelectEntityZones prior to calling any qryRENVATECActionItem_GetActionItemInstances
                    'This code is copied over from ActionItemService.GetInstances and only pulls back items for entities

                    ''Load all actionIteminstances filtering on entity, date, timeframe
                    Dim filters As ActionItemFilterArguments =
                        New Brinofen.BusinessObjects.ActionItemFilterArguments With {
                            .EntityID = entityID,
                            .StartDate = String.Format("{0:dd-MMM-yyyy} {1}", tradingDay.Date, instanceTask.HolderStartTime),
                            .EndDate = String.Format("{0:dd-MMM-yyyy} {1}", tradingDay.Date, instanceTask.HolderEndTime)
                        }

                    Dim actionItems As New Dictionary(Of Date, Brinofen.BusinessObjects.ActionItemInstanceList)

                    ' StartDate and EndDate are strings made of the trading date in dd-MMM-yyyy
                    ' form followed by the holder's time text, so HolderStartTime and
                    ' HolderEndTime must parse when appended to that date. The result is keyed by
                    ' date, and each key holds a list of instances.
                    actionItems = ActionItemService.GetAllInstancesIncludeZones(filters, 0, True)

                    ' Walks every date key and every instance under it; a holder can therefore
                    ' produce many task rows, one per qualifying action item instance.
                    For Each tradingDate In actionItems.Keys
                        For Each itemInstance In actionItems.Item(tradingDate)

                            ' Instances whose action item lacks InjectWorkFlow are skipped and
                            ' leave no row in the run.
                            If itemInstance.ActionItem.InjectWorkFlow Then

                                'Code to Shred WorkFlows for Holders and Actionitems
                                'Has to call ActionItemservice.GetAllInstancesIncludeZones first to populate actionitems for the zones
                                '   for the entity just like other calls to the service

                                If itemInstance.ActionItemInstanceID = 0 Then
                                    ' Save the instance, no end of day is necessary
                                    ActionItemService.SaveInstance(itemInstance)
                                End If

                                ' Each injected action item becomes its own task status row copied
                                ' from the holder: the same TaskID, InstanceID, parent and
                                ' schedule, plus the ActionItemID link. WorkFlowStatusID is
                                ' Long.MinValue because no status row exists yet for it.
                                Dim wfTaskInstance As New WorkflowTaskInstance
                                With wfTaskInstance
                                    .WorkFlowStatusID = Long.MinValue
                                    .TaskID = instanceTask.TaskID
                                    .InstanceID = instanceTask.InstanceID
                                    .WorkFlowStatusParentID = instanceTask.WorkFlowStatusParentID
                                    .scheduleID = instanceTask.scheduleID
                                    ' Read after the optional SaveInstance above, so the ID comes
                                    ' from the same object that was just saved.
                                    .ActionItemID = itemInstance.ActionItemInstanceID

                                    ' The task instance is what holds the status filled in based on the result of the linked action item.
                                    ' The task holders stay not completed forever so we don't have a populated status in this case.
                                    If itemInstance.Status = ActionItemInstance.StatusType.Complete OrElse _
                                            itemInstance.Status = ActionItemInstance.StatusType.PartiallyComplete Then
                                        'Mark complete in as many cases as we can
                                        .StatusID = 4

                                    ElseIf itemInstance.Status = ActionItemInstance.StatusType.NoData OrElse _
                                    itemInstance.Status = ActionItemInstance.StatusType.NotComplete Then

                                        .StatusID = 1
                                    End If
                                End With

                                ' From the mapping above, Complete or PartiallyComplete gives 4
                                ' (Completed) and NoData or NotComplete gives 1 (Incomplete). Any
                                ' other status leaves StatusID at the new object's initial value.
                                ' The write joins the run's transaction.
                                WorkFlowTasksStatusInsertUpdate(wfTaskInstance, transaction)

                            End If
                        Next
                    Next

                    'finally, delete the holder instance from the TaskStatusTable
                    WorkFlowTasksStatusDelete(instanceTask.WorkFlowStatusID, transaction)


                End If
            Next

            'remove the overridden tasks from the instance
            WorkFlowInstanceData.qryRENVATECWorkFlow_DeleteOverridenTasksInInstance(instanceID, transaction)

            ' Reached only after every task has been pruned or expanded and overridden tasks
            ' removed, so all changes of the run are committed in one step.
            DataUtility.CommitTransaction(transaction)
            ' Set right after the commit, so for any later failure the Catch neither rolls back
            ' nor resets instanceID.
            committed = True

            ' Auditing comes after the commit, so only committed runs are recorded as started.
            ' CType(entityID, Integer) throws OverflowException for IDs above
            ' Integer.MaxValue. Because that happens after the commit, the Catch keeps the
            ' saved instance and its ID.
            AuditService.Audit( _
                New AuditableItem(AuditService.GetStandardAuditItem( _
                                      AuditItem.AuditCategory.Workflow, _
                                      AuditItem.AuditEvent.WorkflowStarted, _
                                      "Workflow Started", _
                                      String.Format("Workflow: {0}; Internal Workflow InstanceID: {1}", templateName, instanceID), _
                                      CType(entityID, Integer), _
                                      Nothing)))

        Catch ex As Exception
            ' Rollback is attempted only for failures before commit, when the transaction is still
            ' open.
            If Not committed Then
                ' Rollback Transaction
                DataUtility.RollbackTransaction(transaction)

                'null this instance to return
                instanceID = Long.MinValue
            End If
            ' A failure after commit still goes to the policy but is never rethrown, so the caller
            ' receives the committed instanceID.
            If ExceptionPolicy.HandleException(ex, "Service Policy") AndAlso Not committed Then
                Throw
            End If
        End Try
        '
        Return CType(instanceID, Long)

    End Function

    ''' <summary>
    ''' The optional transaction lets CreateWorkFlowInstance read schedules inside its run; other
    ''' callers omit it and the data call receives Nothing. Only the first row is used, and none
    ''' yields Nothing.
    ''' </summary>
    Public Shared Function GetSchedule(ByVal datePatternID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DatePattern


        Dim reader As IDataReader
        Dim schedule As DatePattern = Nothing
        Try
            reader = WorkFlowInstanceData.qryRENVATECWorkFlow_GetSchedule_Reader(datePatternID, transaction)
            Using reader
                If reader.Read Then
                    schedule = New DatePattern(reader, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try


        Return schedule

    End Function

    ''' <summary>
    ''' [Date] is bracketed because Date is a Visual Basic keyword; it is passed with entityId to
    ''' the existence query.
    ''' </summary>
    Public Shared Function InstanceExists(ByVal entityId As Long, ByVal [Date] As Date) As Long

        Dim returnValue As Long
        Dim ds As DataSet = Nothing

        Try
            ds = WorkFlowInstanceData.qryRENVATECWorkFlow_InstanceExists(entityId, [Date])
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) AndAlso ds.Tables(0).Rows.Count > 0 Then
            ' The first cell becomes the result through CLng. No rows or an absorbed failure gives
            ' Long.MinValue, which callers treat as no result. A DBNull first cell would make CLng
            ' throw here, outside the Try block.
            returnValue = CLng(ds.Tables(0).Rows(0)(0))
        Else
            returnValue = Long.MinValue
        End If

        Return returnValue
    End Function

    ''' <summary>
    ''' Deletes one task status row. CreateWorkFlowInstance passes its run transaction to remove
    ''' holder rows; other callers can omit it.
    ''' </summary>
    Public Shared Function WorkFlowTasksStatusDelete(ByVal workFlowStatusID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1

        Try

            '' Call data method and return value
            returnValue = WorkFlowInstanceData.qryRENVATECWorkFlowTasksStatus_Delete(workFlowStatusID, _
                                                                                transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    Public Shared Function SelectInstanceDescription(ByVal instanceID As Long) As DataRow


        Dim ds As DataSet = Nothing

        Try
            ds = WorkFlowInstanceData.qryRENVATECWorkFlow_SelectInstanceDescription(instanceID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Returns the first row only, or Nothing when there is none or the policy absorbed a
        ' failure.
        If ServicesUtility.DataSetHasRows(ds) Then
            Return ds.Tables(0).Rows(0)

        Else
            Return Nothing
        End If


    End Function

    ''' <summary>
    ''' Forwards the fields of one task instance, plus the optional transaction, to a single
    ''' insert-or-update query. CreateWorkFlowInstance calls it with WorkFlowStatusID set to
    ''' Long.MinValue for rows that do not exist yet.
    ''' </summary>
    Public Shared Function WorkFlowTasksStatusInsertUpdate(ByVal workFlowTaskInstance As WorkflowTaskInstance, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1

        Try

            ' Fourteen fields go positionally, followed by the transaction, so the order must
            ' match the data method exactly.
            With workFlowTaskInstance

                '' Call data method and return value
                returnValue = WorkFlowInstanceData.qryRENVATECWorkFlowTasksStatus_InsertUpdate(.WorkFlowStatusID, _
                                                                                           .TaskID, _
                                                                                           .InstanceID, _
                                                                                           .StatusID, _
                                                                                           .Override, _
                                                                                           .OverrideReason, _
                                                                                           .OverrideUserID, _
                                                                                           .UserID, _
                                                                                           .ActionDate, _
                                                                                           .StartTime, _
                                                                                           .EndTime, _
                                                                                           .WorkFlowStatusParentID, _
                                                                                           .ConfirmComplete, _
                                                                                           .ActionItemID, _
                                                                                           transaction)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    Public Shared Function TryMarkWorkFlowActionItemInstanceComplete(ByVal actionItemInstanceID As Long, ByVal entityID As Long) As Integer
        Dim returnValue As Integer = -1
        'Get the current time 
        Dim currentEntityTime As DateTime = EntityService.GetLocalEntityTime(entityID)
        Try
            returnValue = WorkFlowInstanceData.qryRENVATECWorkFlow_MarkWorkFlowActionItemInstanceComplete(actionItemInstanceID, currentEntityTime)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try


        Return returnValue

    End Function

    ''' <summary>
    ''' Updates the WorkFlowStatusTable and sets the StartTime to Current Time
    ''' </summary>
    ''' <param name="workFlowStatusID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SetTaskToBegin(ByVal workFlowStatusID As Long) As Integer
        Dim returnValue As Integer = -1
        Dim taskName As String
        Dim entityID As Long
        Dim taskInstance As WorkflowTaskInstance

        Try

            returnValue = WorkFlowData.qryRENVATECWorkFlow_SetTaskToBegin(workFlowStatusID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' Auditing runs whenever the policy did not rethrow, including after an absorbed update
        ' failure. The instance lookup serves only to fill the audit's name and entity.
        taskName = "No TaskInstance found"
        ' When the lookup finds no instance, these defaults remain, so the audit carries the
        ' placeholder name and entity 0.
        entityID = 0
        taskInstance = GetTaskInstanceByWorkflowStatusID_Reader(workFlowStatusID)

        If Not taskInstance Is Nothing Then
            taskName = taskInstance.TaskDescription
            entityID = taskInstance.EntityID
        End If

        ' CType to Integer throws OverflowException for entity IDs above Integer.MaxValue. Nothing
        ' here catches it, so it reaches the caller after the status update has already been made.
        AuditService.Audit( _
            New AuditableItem(AuditService.GetStandardAuditItem( _
                                  AuditItem.AuditCategory.Workflow, _
                                  AuditItem.AuditEvent.WorkflowTaskStarted, _
                                  "Workflow Task Started", _
                                  String.Format("Task Name: {0}; Internal WorkflowStatusID: {1}", taskName, workFlowStatusID.ToString()), _
                                  CType(entityID, Integer), _
                                  Nothing)))

        Return returnValue

    End Function

    Public Shared Function UpdateTaskStatus(ByVal workFlowStatusID As Long, ByVal statusID As Integer) As Integer
        Dim returnValue As Integer = -1

        Try
            ' statusID is passed through unchecked; the WorkFlowStatus enum lists the codes this
            ' class itself writes.
            returnValue = WorkFlowData.qryRENVATECWorkFlowTaskStatus_UpdateStatus(workFlowStatusID, statusID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try


        Return returnValue

    End Function

    Public Shared Function SelectInstancesActive(ByVal entityID As Long, ByVal userDate As DateTime, ByVal timeFrame As Long) As DataSet

        Dim ds As DataSet = Nothing

        Try
            ' The query gets the entity, the caller's date and the timeFrame value as given. The
            ' DataSet comes back whole or as Nothing.
            ds = WorkFlowData.qryRENVATECWorkFlow_SelectInstancesActive(entityID, _
                                                                   userDate, _
                                                                   timeFrame)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function GetOldestIncompleteWorkFlowInstanceDate(ByVal entityId As Long) As Date?
        ' Resolves the repository from the IoC container on every call instead of using the
        ' injected field, which Shared members cannot reach. There is no Try here, so repository
        ' failures reach the caller directly.
        Dim orderRepository As IWorkFlowTemplateInstanceRepository = IoC.Resolve(Of IWorkFlowTemplateInstanceRepository)()
        Return orderRepository.GetOldestIncompleteWorkFlowInstanceBusinessDay(entityId)
    End Function

    Public Shared Function GetMostRecentCompleteWorkFlowInstanceDate(ByVal entityId As Long) As Date?
        ' Same resolution and error behavior as GetOldestIncompleteWorkFlowInstanceDate; the
        ' nullable Date lets the repository report that it has no value.
        Dim orderRepository As IWorkFlowTemplateInstanceRepository = IoC.Resolve(Of IWorkFlowTemplateInstanceRepository)()
        Return orderRepository.GetMostRecentCompleteWorkFlowInstanceBusinessDay(entityId)
    End Function

    Public Shared Function SelectInstances(ByVal entityID As Long, ByVal userDate As DateTime, ByVal timeFrame As Long) As DataSet

        Dim ds As DataSet = Nothing

        Try
            ' Same arguments as SelectInstancesActive, but it goes to a different query; the
            ' DataSet is returned whole or as Nothing.
            ds = WorkFlowData.qryRENVATECWorkFlow_SelectInstances(entityID, _
                                                                   userDate, _
                                                                   timeFrame)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function GetDependenciesStatus(ByVal taskId As Long, ByVal instanceID As Long) As DataSet

        Dim ds As DataSet = Nothing

        Try
            ' Takes both the task ID and the instance ID, so the query can look up the
            ' dependencies within that one run.
            ds = WorkFlowData.qryRENVATECWorkFlow_GetDependenciesStatus(taskId, instanceID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function
    Public Shared Function GetZonesForTaskID(ByVal taskID As Long) As WorkflowTasksZonesList
        Dim reader As IDataReader
        Dim workFlowTasksZones As WorkflowTasksZonesList = Nothing

        Try
            reader = WorkFlowData.qryRENVATECWorkflowTasksZones_GetZonesForTaskID_Reader(taskID)

            Using reader
                ' The whole list is built from the reader. CreateWorkFlowInstance relies on Count
                ' being 0 for a task without zone links. An absorbed failure returns Nothing
                ' instead.
                workFlowTasksZones = New WorkflowTasksZonesList(reader, True)

            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return workFlowTasksZones
    End Function

    Public Shared Function DeleteZoneFromTaskID(ByVal workflowTasksZones As WorkflowTasksZones) As Integer
        Dim returnValue As Integer = -1

        Try

            ' Deletes by the TaskID and ZoneID pair taken from the object; any other fields on it
            ' are ignored.
            returnValue = WorkFlowData.qryRENVATECWorkflowTasksZones_DeleteZoneFromTaskID(workflowTasksZones.TaskID, workflowTasksZones.ZoneID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function
    Public Shared Function AddZoneToWorkFlowTask(ByVal taskID As Long, ByVal zoneID As Integer) As Integer
        Dim returnValue As Integer = -1

        Try

            ' zoneID is an Integer while task IDs are Long, so callers holding zone IDs in Long
            ' must convert them before calling.
            returnValue = WorkFlowData.qryRENVATECWorkflowTasksZones_AddZoneForTaskID(taskID, zoneID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function
    Public Shared Function RollbackEntireWorkFlow(ByVal instanceID As Long) As Integer
        Dim returnValue As Integer = -1

        Try

            ' Rolls back every task of the instance in one query and, unlike RollbackWorkFlowTask,
            ' writes no audit entry.
            returnValue = WorkFlowData.qryRENVATECWorkflow_RollbackEntireWorkflow(instanceID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function
    Public Shared Function RollbackWorkFlowTask(ByVal workFlowStatusID As Long, ByVal taskName As String, ByVal entityID As Integer) As Integer
        Dim returnValue As Integer = -1

        Try

            returnValue = WorkFlowData.qryRENVATECWorkflow_RollbackWorkflowTask(workFlowStatusID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' The audit uses the caller's taskName and entityID as given, with no lookup. It runs
        ' whenever the policy did not rethrow, even after an absorbed rollback failure. entityID
        ' is already an Integer, so no conversion is needed.
        AuditService.Audit( _
            New AuditableItem(AuditService.GetStandardAuditItem( _
                                  AuditItem.AuditCategory.Workflow, _
                                  AuditItem.AuditEvent.WorkflowTaskRollback, _
                                  "Workflow Task Rollback", _
                                  String.Format("Task Name: {0} Internal WorkflowStatusID: {1}", taskName, workFlowStatusID.ToString()), _
                                  entityID, _
                                  Nothing)))


        Return returnValue
    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Gets the day's task rows for the default template chosen by name, inside the caller's
    ''' transaction. The rows exist in the database before CreateWorkFlowInstance prunes them, which
    ''' is why that method deletes unwanted tasks by their WorkFlowStatusID.
    ''' </summary>
    Private Shared Function CreateInstanceTasksDefault( _
        ByVal entityID As Long, _
        ByVal userID As Long, _
        ByVal currentDate As Date, _
        ByVal businessDay As Date, _
        ByVal templateName As String, _
        ByVal transaction As SqlClient.SqlTransaction) As WorkflowTaskInstanceList
        Dim reader As IDataReader
        Dim taskInstanceList As WorkflowTaskInstanceList = Nothing
        Dim returnValue As WorkflowTaskInstanceList

        Try
            reader = WorkFlowInstanceData.qryRENVATECWorkFlow_CreateInstanceTasksDefault_Reader(entityID, userID, currentDate, businessDay, templateName, transaction)
            Using reader
                taskInstanceList = New WorkflowTaskInstanceList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' After an absorbed failure this is Nothing, which CreateWorkFlowInstance meets at its
        ' Count check.
        returnValue = taskInstanceList

        Return returnValue
    End Function

    ''' <summary>
    ''' Same as the default variant but targets a specific templateID and calls WorkFlowData rather
    ''' than WorkFlowInstanceData. It also uses the caller's transaction, so the generated rows roll
    ''' back with the run.
    ''' </summary>
    Private Shared Function CreateInstanceTasks( _
        ByVal entityID As Long, _
        ByVal userID As Long, _
        ByVal currentDate As Date, _
        ByVal businessDay As Date, _
        ByVal templateName As String, _
        ByVal templateID As Long, _
        ByVal transaction As SqlClient.SqlTransaction) As WorkflowTaskInstanceList
        Dim reader As IDataReader
        Dim taskInstanceList As WorkflowTaskInstanceList = Nothing
        Dim returnValue As WorkflowTaskInstanceList

        Try
            reader = WorkFlowData.qryRENVATECWorkFlow_CreateInstanceTasks_Reader(entityID, userID, currentDate, businessDay, templateName, templateID, transaction)
            Using reader
                taskInstanceList = New WorkflowTaskInstanceList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Nothing after an absorbed failure, otherwise the list built from every row the reader
        ' returned.
        returnValue = taskInstanceList

        Return returnValue
    End Function


#End Region

#End Region ''end #Mehod region


End Class
