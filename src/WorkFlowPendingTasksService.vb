' Polls workflow tasks that wait on a confirmation check and moves them on when the check reports
' Complete or Errored. Checks run either as SQL or as a static method found by reflection, and
' each returns a workflow status number. Finished tasks are ended, errored ones are flagged and
' audited, and both have their pending row deleted. Ending a task can begin other tasks configured
' to auto-start after it, and those are checked at once. This makes SetTaskToEnd,
' StartAutoPollTaskIfThereIsAny and PerformPendingTasksCheckOnTaskList call each other in a chain.
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports System.Reflection
Imports Brinofen.Services.Interfaces
Imports Brinofen.Data.Core.Interfaces
Imports Brinofen.Core.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class WorkFlowPendingTasksService
    Implements IWorkFlowPendingTasksService

    ''' <summary>
    ''' Read only by StartAutoPollTaskIfThereIsAny, to find the tasks that start when a given task
    ''' ends.
    ''' </summary>
    Private ReadOnly _workflowAutoStartPollRepository As IWorkFlowTasksAutoStartPollRepository
    ''' <summary>
    ''' Prefix marking a confirmation text as "Custom:Type:Method" instead of SQL; matched without
    ''' regard to case.
    ''' </summary>
    Public Const CustomIndicator As String = "Custom:"

    Public Sub New(workflowAutoStartPollRepository As IWorkFlowTasksAutoStartPollRepository)
        _workflowAutoStartPollRepository = workflowAutoStartPollRepository
    End Sub

    Public Function CheckPendingTask(instanceID As Long, storeEntityId As Long, tradingDay As DateTime, taskStatusID As Long) As Boolean Implements IWorkFlowPendingTasksService.CheckPendingTask
        ' True when at least one matching task finished or errored in this pass; an errored check
        ' throws instead of returning.
        Return PerformPendingTasksCheck(instanceID, storeEntityId, tradingDay, taskStatusID).Count > 0
    End Function

    Public Function CheckPendingTaskAndReturnStatus(instanceID As Long, storeEntityId As Long, tradingDay As DateTime, taskStatusID As Long) As Dictionary(Of Long, Integer) Implements IWorkFlowPendingTasksService.CheckPendingTaskAndReturnStatus
        Return PerformPendingTasksCheck(instanceID, storeEntityId, tradingDay, taskStatusID)
    End Function

    Public Function CheckPendingTasks(instanceID As Long, storeEntityId As Long, tradingDay As DateTime) As Dictionary(Of Long, Integer) Implements IWorkFlowPendingTasksService.CheckPendingTasks
        ' Long.MinValue is the sentinel that turns off the TaskStatusID filter, so every pending
        ' task of the instance is checked.
        Return PerformPendingTasksCheck(instanceID, storeEntityId, tradingDay, Long.MinValue)
    End Function

    Private Function PerformPendingTasksCheck(instanceID As Long, storeEntityId As Long, tradingDay As DateTime, specificTaskToCheck As Long) As Dictionary(Of Long, Integer)

        Dim errTasks As DataSet = Nothing

        errTasks = Brinofen.Data.WorkflowPendingTasksData.qryRENVATECWorkFlowPendingTasks_SelectByInstance(instanceID, "tbTasks")


        Dim listOfAll As New List(Of WorkFlowPendingTask)
        For Each taskRow As DataRow In errTasks.Tables(0).Rows
            ' Keeps only rows whose TaskStatusID equals the requested one, unless the sentinel
            ' asks for all.
            If specificTaskToCheck = Long.MinValue OrElse specificTaskToCheck = CLng(taskRow("TaskStatusID")) Then
                Dim pendingTask As New WorkFlowPendingTask(taskRow)
                listOfAll.Add(pendingTask)
            End If
        Next

        ' Loading and filtering happen here; the status work is shared with callers that already
        ' hold a task list.
        Return PerformPendingTasksCheckOnTaskList(listOfAll, instanceID, storeEntityId, tradingDay)

    End Function


    Public Function PerformPendingTasksCheckOnTaskList(tasks As IList(Of WorkFlowPendingTask), instanceID As Long, storeEntityId As Long, tradingDay As DateTime) As Dictionary(Of Long, Integer) Implements IWorkFlowPendingTasksService.PerformPendingTasksCheckOnTaskList

        Dim resultList As New Dictionary(Of Long, Integer)
        ' A task whose check returns any other state keeps its pending row, so it is checked again
        ' on a later call.
        For Each task In tasks
            Dim taskState As Integer = 0
            Dim bzError As BusinessObjects.WorkFlowErrorException = Nothing
            Try
                taskState = RunTaskCheck(MxDataUtility.StringValue(task.ConfirmationQuery), tradingDay, storeEntityId)
            Catch ex As BusinessObjects.WorkFlowErrorException
                bzError = ex
                bzError.TaskStatusID = task.TaskStatusId
                taskState = bzError.StatusID
            End Try

            If taskState = WorkflowStatus.Complete OrElse taskState = WorkflowStatus.Errored Then
                If taskState = WorkflowStatus.Complete Then
                    ' Ending can begin follow-on tasks and check them too, so the chain may
                    ' continue well beyond this task.
                    SetTaskToEnd(task.TaskStatusId, tradingDay)
                Else
                    WorkflowService.UpdateTaskStatus(task.TaskStatusId, taskState)
                    AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Workflow, _
                                                                                           AuditItem.AuditEvent.WorkflowTaskError, _
                                                                                           "Workflow Task Error", _
                                                                                           $"Task Name: {task.Description}; Internal WorkflowStatusID: {task.TaskStatusId.ToString()}", _
                                                                                           storeEntityId)))
                End If
                ' Both finishing states remove the pending row so the task is not polled again.
                Brinofen.Data.WorkflowPendingTasksData.qryRENVATECWorkFlowPendingTasks_Delete(task.TaskStatusId, taskState)
                ' Add throws if the list holds the same TaskStatusId twice.
                resultList.Add(task.TaskStatusId, taskState)
            End If

            If bzError IsNot Nothing Then
                ' Rethrown only after the task's state is saved, deleted and recorded; later tasks
                ' in the list are then left unchecked.
                Throw bzError
            End If
        Next

        Return resultList

    End Function

    ''' <summary>
    ''' Returns the follow-on tasks that were begun and queued for checking; the result of checking
    ''' them is not returned.
    ''' </summary>
    Public Function SetTaskToEnd(workFlowStatusID As Long, tradingDay As DateTime) As IList(Of WorkFlowPendingTask) Implements IWorkFlowPendingTasksService.SetTaskToEnd
        Dim autoStartPendingTasks As New List(Of WorkFlowPendingTask)
        ' Placeholders used in the audit entry when no task instance matches the status id.
        Dim taskName As String = "No TaskInstance found"
        Dim entityId As Long = 0
        Dim task = WorkflowService.GetTaskInstanceByWorkflowStatusID_Reader(workFlowStatusID)
        If task IsNot Nothing Then
            taskName = task.TaskDescription
            entityId = task.EntityID
        End If

        Try
            Brinofen.Data.WorkFlowData.qryRENVATECWorkFlow_SetTaskToEnd(workFlowStatusID)

            ' TaskID must be positive before auto-start settings are looked up.
            If task IsNot Nothing AndAlso task.TaskID > 0 Then
                autoStartPendingTasks = StartAutoPollTaskIfThereIsAny(task.TaskID, task.InstanceID)
                ' Checks the newly begun tasks at once, so one that is already complete is ended
                ' in this same call.
                PerformPendingTasksCheckOnTaskList(autoStartPendingTasks, task.InstanceID, task.EntityID, tradingDay)
            End If

        Catch ex As Exception
            ' The exception policy decides whether to rethrow; when it doesn't, the completion
            ' audit below is still written.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        'Record that workflow task complete
        AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Workflow, _
                                                                               AuditItem.AuditEvent.WorkflowTaskComplete, _
                                                                               "Workflow Task Completed", _
                                                                               $"Task Name: {taskName}; Internal WorkflowStatusID: {workFlowStatusID} ",
                                                                               entityId)))

        Return autoStartPendingTasks
    End Function

    ''' <summary>
    ''' For each auto-start setting of the finished task, begins the matching tasks of the same
    ''' instance that aren't Complete. Those with CheckForComplete set get a pending row and are
    ''' returned for an immediate check. Example: task 10 starts tasks 11 and 12; 11 is Complete and
    ''' skipped, while 12 is begun and, if it checks for completion, returned.
    ''' </summary>
    Private Function StartAutoPollTaskIfThereIsAny(taskID As Long, instanceID As Long) As List(Of WorkFlowPendingTask)
        Dim pollAgain As List(Of WorkFlowPendingTask)

        Dim requiredPollTasks As IList(Of WorkFlowTasksAutoStartPoll) = _workflowAutoStartPollRepository.GetAutoStartPolls(taskID)

        pollAgain = New List(Of WorkFlowPendingTask)
        For Each requiredPollTask In requiredPollTasks
            ' The instance's task list is loaded again for each setting, so tasks begun by an
            ' earlier setting show their new state.
            Dim tasksInInstance As DataSet = WorkflowService.GetTasksByInstanceID(instanceID)
            For Each taskInstance As DataRow In tasksInInstance.Tables(0).Rows
                If CLng(taskInstance("TaskID")) = requiredPollTask.AutoStartPollTaskId Then
                    If CInt(taskInstance("StatusID")) <> WorkflowStatus.Complete Then 'if it is completed move to next task
                        'Start the task
                        WorkflowService.SetTaskToBegin(taskInstance("WorkFlowStatusID"))
                        If CType(taskInstance("CheckForComplete"), Boolean) = True Then
                            AddPendingTask(taskInstance("WorkFlowStatusID"))
                            pollAgain.Add(New WorkFlowPendingTask(taskInstance))
                        End If
                    End If
                End If
            Next
        Next

        Return pollAgain

    End Function

    Public Function RunTaskCheck(confirmationQuery As String, storeDate As DateTime, storeEntityId As Long) As Integer Implements IWorkFlowPendingTasksService.RunTaskCheck

        ' An empty or missing check counts as state 0, which no caller treats as finished.
        If String.IsNullOrEmpty(confirmationQuery) Then Return 0

        ' Anything from "|*|" onward is dropped before running, e.g. "SELECT 1 |*| note" runs
        ' "SELECT 1 ".
        Dim endOfSql As Integer = confirmationQuery.IndexOf("|*|") 'history comment
        If endOfSql >= 0 Then
            confirmationQuery = confirmationQuery.Substring(0, endOfSql)
        End If

        ' Starts at 0; this is what is returned when nothing sets another state.
        Dim status As Integer = 0

        ' Text starting with the custom indicator is routed to CallServiceMethod; anything else
        ' runs as SQL.
        If confirmationQuery.StartsWith(CustomIndicator, StringComparison.InvariantCultureIgnoreCase) Then
            status = CallServiceMethod(confirmationQuery, storeEntityId, storeDate)
        Else
            Brinofen.Data.WorkflowPendingTasksData.qryRENVATECWorkFlowPendingTasks_RunConfirmationQuery(confirmationQuery, storeEntityId, storeDate, status)
        End If

        Return status

    End Function


    ''' <summary>
    ''' StartAutoPollTaskIfThereIsAny calls this for each begun task that has CheckForComplete set,
    ''' marking it as pending.
    ''' </summary>
    Public Shared Sub AddPendingTask(workflowStatusID As Long)
        Brinofen.Data.WorkflowPendingTasksData.qryRENVATECWorkFlowPendingTasks_Insert(workflowStatusID)
    End Sub

    ''' <summary>
    ''' Expects "Custom:Type:Method", e.g. "Custom:Ns.Checks:IsDone" splits into three parts, and
    ''' the method must be static, taking (Long, Date) and returning Integer. Type names may not
    ''' contain colons, since a colon splits the parts.
    ''' </summary>
    Public Function CallServiceMethod(serviceMethodClassAndName As String, storeEntityId As Long, storeDate As DateTime) As Integer
        Dim result As Integer
        Dim splitCustomText = serviceMethodClassAndName.Split(":"c)
        ' Compares only the first six characters, "Custom" without its colon, so the prefix
        ' matches in any case.
        If splitCustomText.Count <> 3 OrElse String.Compare(splitCustomText(0), 0, CustomIndicator, 0, CustomIndicator.Length - 1, StringComparison.InvariantCultureIgnoreCase) <> 0 Then
            Throw New MxException($"Invalid service method {serviceMethodClassAndName} (must be Custom:Typedefinition:MethodName)")
        End If

        Try
            ' Type.GetType returns Nothing for an unknown name; the error that follows is handled
            ' by the Catch below.
            Dim constructMethod As MethodInfo = Type.GetType(splitCustomText(1)).GetMethod(splitCustomText(2))
            If constructMethod Is Nothing Then
                Throw New MxException($"Method {serviceMethodClassAndName} does not exist")
            End If

            If constructMethod.ReturnType IsNot GetType(Integer) Then
                Throw New MxException($"Method {serviceMethodClassAndName} does not return an integer")
            End If

            Dim params = constructMethod.GetParameters
            If params.Count <> 2 OrElse params(0).ParameterType IsNot GetType(Long) OrElse params(1).ParameterType IsNot GetType(Date) Then
                Throw New MxException($"Method {serviceMethodClassAndName} does not take a long and a datetime")
            End If

            ' The target is static, so no instance is passed; its arguments are the store entity
            ' and the trading day.
            result = DirectCast(constructMethod.Invoke(Nothing, New Object() {storeEntityId, storeDate}), Integer)

        Catch ex As Exception
            ' Invoke wraps the target's exceptions, so a WorkFlowErrorException is unwrapped and
            ' rethrown to the caller. This matches its exact type only. Every other error,
            ' including the checks above, is logged and the method returns 0.
            If ex.InnerException IsNot Nothing AndAlso ex.InnerException.GetType Is GetType(WorkFlowErrorException) Then
                Throw ex.InnerException
            Else
                MxLogger.LogError(MxLogger.LogCategory.Service, MxLogger.EventId.WorkflowServiceError, 1, "Workflow Service Error", Nothing, "Could not use {0} as workflow method. {1}", serviceMethodClassAndName, ex.Message, ex)
            End If
        End Try
        Return result
    End Function
End Class
