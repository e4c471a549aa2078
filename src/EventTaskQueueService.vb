' Stores event-driven tasks as TaskQueueMessage rows and dispatches them through message queues.
' SendQueueMessage has two paths. A message without an ID is a new event: it is checked against
' each task configured for its EventID and inserted once per accepted task, then either sent at
' once or left Delayed. A message with an ID is an existing row being sent again. ExecuteTask runs
' a dequeued message through its IEventDrivenTask, turning failures into Delayed rows with capped
' exponential backoff until the retry limit, then Failed. ProcessDelayMessage later sends the
' waiting rows, and every state change is saved through Update.
Imports System.Messaging
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Enums
Imports Brinofen.Common
Imports Brinofen.Exports.Interfaces
Imports Brinofen.Services.Interfaces
Imports Brinofen.Services.BaseSystem.Queues
Imports Brinofen.Services.Interfaces.BaseSystem.Queues
Imports RENVATEC.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Data.Core.Reporting.Exports
Imports System.Data.SqlClient
Public Class EventTaskQueueService

    ''' <summary>
    ''' True only when the repository reports at least one affected row and TaskQueueMessageID is
    ''' set on the object afterwards; a zero count or a still-Nothing ID gives False.
    ''' </summary>
    Public Shared Function Insert(ByVal queueTask As TaskQueueMessage, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        With queueTask
            If TaskQueueMessageRepository.InsertTaskQueueMessage(.TaskQueueMessageID, .TaskNameID, .EventID, .EventName,
                    .EntityEventTime, .EntityID, .BusinessDay, .VendorID, .IntegerKeyType, .IntegerKey, .LongKeyType, .LongKey, .StringKeyType, .StringKey,
                    .ExecutionTime, .RetryCount, .Status, .Comment, .CompleteTime,
                    transaction) > 0 AndAlso .TaskQueueMessageID IsNot Nothing Then
                Return True
            End If
        End With
        Return False
    End Function

    ''' <summary>
    ''' Same success rule as Insert, keyed on the existing ID; Status, RetryCount, Comment and the
    ''' other fields are all written from the object.
    ''' </summary>
    Public Shared Function Update(ByVal queueExport As TaskQueueMessage, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        With queueExport
            If TaskQueueMessageRepository.UpdateTaskQueueMessage(.TaskQueueMessageID,
                    .TaskNameID, .EventID, .EventName, .EntityEventTime, .EntityID, .BusinessDay, .VendorID,
                    .IntegerKeyType, .IntegerKey, .LongKeyType, .LongKey, .StringKeyType, .StringKey,
                    .ExecutionTime, .RetryCount, .Status, .Comment, .CompleteTime,
                    transaction) > 0 AndAlso .TaskQueueMessageID IsNot Nothing Then
                Return True
            End If
        End With
        Return False
    End Function

    ''' <summary>
    ''' Returns Nothing both for a missing row and for an exception the "Service Policy" handler
    ''' chooses not to rethrow, so callers cannot tell the two apart.
    ''' </summary>
    Public Shared Function [Select](ByVal taskQueueMessageID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As TaskQueueMessage
        Try
            Using reader = TaskQueueMessageRepository.SelectTaskQueueMessage_Reader(taskQueueMessageID, transaction)
                If reader.Read() Then
                    Return New TaskQueueMessage(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' ProcessDelayMessage checks for the Nothing this returns after a handled exception; which
    ''' rows count as waiting is decided by the repository query.
    ''' </summary>
    Public Shared Function ListWaitingQueueTasks(Optional ByVal transaction As SqlTransaction = Nothing) As TaskQueueMessageList
        Try
            Using reader = TaskQueueMessageRepository.ListWaitingQueueTasks_Reader(transaction)
                Return New TaskQueueMessageList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' True when the stored count is zero or negative, e.g. 0 gives True and 2 gives False.
    ''' </summary>
    Public Shared Function IsLastRetry(ByVal taskQueueMessageID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        Return TaskQueueMessageRepository.QueueTaskRetryCount_Scalar(taskQueueMessageID, transaction) <= 0
    End Function

    Private Shared Function ListEventDrivenServiceMethodTasksByEvent(ByVal eventId As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As ServiceMethodTaskList
        Try
            Using reader = TaskQueueMessageRepository.ListEventDrivenServiceMethodTasksByEvent_Reader(eventId, transaction)
                Return New ServiceMethodTaskList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return Nothing
    End Function

    Public Shared Function GetEventDrivenServiceMethodTaskById(ByVal taskNameId As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As ServiceMethodTask
        Try
            Using reader = TaskQueueMessageRepository.GetEventDrivenServiceMethodTaskById_Reader(taskNameId, transaction)
                If reader.Read() Then
                    Return New ServiceMethodTask(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return Nothing
    End Function

    Private Shared Function IsEntityIncluded(ByVal taskId As Integer, ByVal entityId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        Return TaskQueueMessageRepository.IsEntityIncluded_Scalar(taskId, entityId, transaction) > 0
    End Function

    ''' <summary>
    ''' The default is now plus DelaySeconds, e.g. 90 gives a time 90 seconds ahead. A task may
    ''' supply its own time; if that throws, the default is used again, so a faulty override never
    ''' blocks queuing.
    ''' </summary>
    Private Shared Function GetTaskExcutionTime(ByVal methodTask As ServiceMethodTask, ByVal eventDrivenTask As IEventDrivenTask, ByVal queueTask As TaskQueueMessage) As DateTime
        Dim executionTime As DateTime = Date.Now.AddSeconds(methodTask.DelaySeconds)
        If eventDrivenTask IsNot Nothing Then
            Try
                executionTime = eventDrivenTask.GetTaskExecutionTime(queueTask)
            Catch ex As Exception
                executionTime = Date.Now.AddSeconds(methodTask.DelaySeconds)
            End Try
        End If
        Return executionTime
    End Function

    ''' <summary>
    ''' False without a resolved task; an exception from Validate is handled by policy and also
    ''' counts as not ready, so the task is skipped and audited.
    ''' </summary>
    Private Shared Function IsTaskReadyToBeQueued(ByVal task As IEventDrivenTask, ByVal queueTask As TaskQueueMessage) As Boolean
        Dim isValid As Boolean = False
        If task IsNot Nothing Then
            Try
                isValid = task.Validate(queueTask)
            Catch ex As Exception
                ExceptionPolicy.HandleException(ex, "Service Policy")
                isValid = False
            End Try
        End If
        Return isValid
    End Function

    Public Shared Sub SendQueueMessage(ByVal queueTask As TaskQueueMessage)
        Dim taskMethodList As ServiceMethodTaskList
        Dim tempTaskMessage As TaskMessage
        If queueTask.TaskQueueMessageID Is Nothing Then
            'Event Driven Item Raise
            'Get task list
            taskMethodList = ListEventDrivenServiceMethodTasksByEvent(queueTask.EventID)
            ' One event can start several tasks, and every pass modifies the same queueTask
            ' object, so later tasks see fields set for earlier ones.
            For Each methodTask As ServiceMethodTask In taskMethodList
                Dim task As IEventDrivenTask = IoC.ResolveByName(Of IEventDrivenTask)(methodTask.ServiceMethod)
                If task IsNot Nothing Then
                    'Do entity check
                    Dim entityIsRight As Boolean = IsEntityIncluded(methodTask.NameId, queueTask.EntityID)
                    Dim beReadyToBeQueued As Boolean = IsTaskReadyToBeQueued(task, queueTask)
                    If entityIsRight AndAlso beReadyToBeQueued Then
                        ' Insert only succeeds when the ID is set afterwards, so the shared object
                        ' may still hold the previous task's ID; clearing it keeps each accepted
                        ' task a new row.
                        queueTask.TaskQueueMessageID = Nothing
                        queueTask.TaskNameID = methodTask.NameId
                        queueTask.ExecutionTime = GetTaskExcutionTime(methodTask, task, queueTask)
                        ' A future time stores the row as Delayed for ProcessDelayMessage to
                        ' release later; otherwise it is stored ReadyToProcess and sent now. With
                        ' DelaySeconds = 0 the time has already passed by this check.
                        If queueTask.ExecutionTime > Date.Now Then
                            queueTask.Status = TaskQueueMessageStatus.Delayed
                            Insert(queueTask)
                        Else
                            queueTask.Status = TaskQueueMessageStatus.ReadyToProcess
                            Insert(queueTask)
                            tempTaskMessage = New TaskMessage(queueTask)
                            ' QueueNumber values of 1 or less, including 0 and negatives, go to
                            ' queue 1; e.g. 3 goes to queue 3 and 0 to queue 1.
                            tempTaskMessage.Send(If(methodTask.QueueNumber > 1, methodTask.QueueNumber, 1), MessagePriority.Normal)
                        End If
                    Else
                        AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.RuntimeError, AuditItem.AuditEvent.MxException, "Fail", String.Format("Failed to queue Event Driven task. IsEntityIncluded:{0}, IsTaskReadyToBeQueued:{1}, LongKeyType: {2}, LongKey: {3}", entityIsRight, beReadyToBeQueued, queueTask.LongKeyType, queueTask.LongKey))))
                    End If
                Else
                    AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.RuntimeError, AuditItem.AuditEvent.MxException, "Fail", String.Format("Can not resolve class {0} for task {1} , LongKeyType: {2}, LongKey: {3}", methodTask.ServiceMethod, methodTask.TaskName, queueTask.LongKeyType, queueTask.LongKey))))
                End If
            Next
        Else
            'Update status to Queued
            Dim methodTask As ServiceMethodTask = GetEventDrivenServiceMethodTaskById(queueTask.TaskNameID)
            ' Sending an existing row again counts as another attempt: RetryCount goes up and the
            ' old error comment is cleared before the row is saved and sent.
            queueTask.Status = TaskQueueMessageStatus.ReadyToProcess
            queueTask.RetryCount += 1
            queueTask.Comment = String.Empty
            Update(queueTask)
            tempTaskMessage = New TaskMessage(queueTask)
            ' A task definition that can no longer be found falls back to queue 1 instead of
            ' failing.
            tempTaskMessage.Send(If(methodTask IsNot Nothing AndAlso methodTask.QueueNumber > 1, methodTask.QueueNumber, 1), MessagePriority.Normal)
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when the task ends as Failed; a failure scheduled for retry still returns
    ''' True. The Finally block saves the row in every outcome.
    ''' </summary>
    Public Shared Function ExecuteTask(ByVal queueTask As TaskQueueMessage, ByVal taskController As ITaskController) As Boolean
        Dim success As Boolean = True
        Dim methodTask As ServiceMethodTask = GetEventDrivenServiceMethodTaskById(queueTask.TaskNameID)
        If taskController IsNot Nothing Then
            ' The null-conditional keeps a missing task definition from failing here; it fails
            ' inside the Try when ServiceMethod is read, and the row is then marked Failed.
            taskController.SetStatusMsg($"Executing task {methodTask?.TaskName}")
        End If
        Try
            Dim task As IEventDrivenTask = IoC.ResolveByName(Of IEventDrivenTask)(methodTask.ServiceMethod)
            ' The actual start time replaces the scheduled one, so a processed row records when it
            ' ran.
            queueTask.ExecutionTime = Date.Now
            task.PerformAction(queueTask, taskController)
            queueTask.Status = TaskQueueMessageStatus.Processed
            queueTask.Comment = String.Empty
            queueTask.CompleteTime = Date.Now
            If taskController IsNot Nothing Then
                taskController.SetStatusMsg($"Successfuly executed task {methodTask.TaskName}")
            End If
        Catch ex As Exception
            queueTask.Comment = $"{ex.Message} {If(ex.InnerException Is Nothing, String.Empty, ex.InnerException.Message)}"
            queueTask.CompleteTime = Date.MinValue
            ' Fails once the retries used reach the limit; with RetriesCount = 3, RetryCount 3
            ' fails while RetryCount 2 is retried.
            If methodTask Is Nothing OrElse methodTask.RetriesCount <= queueTask.RetryCount Then
                'Fail
                queueTask.Status = TaskQueueMessageStatus.Failed
                success = False
            Else
                'Retry
                queueTask.Status = TaskQueueMessageStatus.Delayed
                ' The delay doubles per retry and is capped at an hour: an interval of 30 with
                ' RetryCount 2 gives 30 × 4 = 120 seconds, and RetryCount 7 gives 3840, cut to
                ' 3600.
                queueTask.ExecutionTime = Date.Now.AddSeconds(Math.Min(methodTask.RetryIntervalSeconds * (2 ^ queueTask.RetryCount), 3600))
                ' Incremented after the delay is computed, so the first retry waits 2^0 = 1
                ' interval.
                queueTask.RetryCount += 1
                success = True
            End If
            If taskController IsNot Nothing Then
                taskController.SetStatusMsg($"Failed executed task {methodTask?.TaskName}")
            End If
        Finally
            Update(queueTask)
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Each waiting row is marked ReadyToProcess and saved before it is sent. A failure is recorded
    ''' on that row alone and the loop moves on.
    ''' </summary>
    Public Shared Sub ProcessDelayMessage()
        Dim taskList As TaskQueueMessageList = ListWaitingQueueTasks()
        If taskList IsNot Nothing Then
            For Each queueTask As TaskQueueMessage In taskList
                Dim methodTask As ServiceMethodTask = GetEventDrivenServiceMethodTaskById(queueTask.TaskNameID)
                Try
                    queueTask.Status = TaskQueueMessageStatus.ReadyToProcess
                    Update(queueTask)
                    Dim newTaskMessage As New TaskMessage(queueTask)
                    ' A missing task definition makes this line throw; the Catch then marks the
                    ' row Failed because methodTask is Nothing.
                    newTaskMessage.Send(If(methodTask.QueueNumber > 1, methodTask.QueueNumber, 1), MessagePriority.Normal)
                Catch ex As Exception
                    queueTask.Comment = $"{ex.Message} {If(ex.InnerException Is Nothing, String.Empty, ex.InnerException.Message)}"
                    queueTask.CompleteTime = Date.MinValue
                    ' Same fail-or-retry rule and capped backoff as ExecuteTask; the status saved
                    ' here replaces the ReadyToProcess saved above.
                    If methodTask Is Nothing OrElse methodTask.RetriesCount <= queueTask.RetryCount Then
                        'Fail
                        queueTask.Status = TaskQueueMessageStatus.Failed
                    Else
                        'Retry
                        queueTask.Status = TaskQueueMessageStatus.Delayed
                        queueTask.ExecutionTime = Date.Now.AddSeconds(Math.Min(methodTask.RetryIntervalSeconds * (2 ^ queueTask.RetryCount), 3600))
                        queueTask.RetryCount += 1
                    End If
                    Update(queueTask)
                End Try
            Next
        End If
    End Sub
End Class
