Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Enums
Imports Brinofen.Data
Imports Brinofen.Exports.Interfaces
Imports Brinofen.Services
Imports Brinofen.Services.BaseSystem.Queues
Imports RENVATEC.Utilities

Namespace Global.Brinofen.Exports

    ''' <summary>
    ''' The exports counterpart of EventTaskQueueService: each export task registered for an event
    ''' (and including the entity) gets a stored XSLTQueueExport row and, unless delayed, an
    ''' ExportMessage on the task's queue; ExecuteExport runs the row's export and records the outcome.
    ''' </summary>
    Public Class ExportsQueue
        Implements IExportsQueue

        ''' <summary>
        ''' Packs the arguments into a new queue row and hands it to QueueEventExports, which fills
        ''' in task, time and status for each matching task.
        ''' </summary>
        Public Function SendQueueMessage(ByVal eventId As Short, ByVal entityId As Long, ByVal businessDay As Date, Optional ByVal ignoreEntityCheck As Boolean = False) As Boolean Implements IExportsQueue.SendQueueMessage
            Return QueueEventExports(New XSLTQueueExport With {.EventID = eventId, .EntityID = entityId, .BusinessDay = businessDay}, ignoreEntityCheck)
        End Function

        ''' <summary>
        ''' Like the three-argument overload, but the row also carries the integer, long and string
        ''' keys and the vendor id, which Queue stores with it.
        ''' </summary>
        Public Function SendQueueMessage(ByVal eventId As Short, ByVal entityId As Long, ByVal businessDay As Date, ByVal integerKey As Integer, ByVal longKey As Long, ByVal stringKey As String, ByVal vendorId As Long, ByVal ignoreEntityCheck As Boolean) As Boolean Implements IExportsQueue.SendQueueMessage
            Return QueueEventExports(New XSLTQueueExport With {.EventID = eventId, .EntityID = entityId, .BusinessDay = businessDay, .IntegerKey = integerKey, .LongKey = longKey, .StringKey = stringKey, .VendorID = vendorId}, ignoreEntityCheck)
        End Function

        ''' <summary>
        ''' startDate is stored as the row's BusinessDay and endDate as its EndDate; the entity
        ''' check is never skipped on this path.
        ''' </summary>
        Public Function SendQueueMessage(ByVal eventId As Short, ByVal entityId As Long, ByVal unitType As DateTimeUnitType, ByVal startDate As Date, ByVal endDate As Date) As Boolean Implements IExportsQueue.SendQueueMessage
            Return QueueEventExports(New XSLTQueueExport With {.EventID = eventId, .EntityID = entityId, .BusinessDay = startDate, .EndDate = endDate}, False)
        End Function

        ''' <summary>Queues the named task for each of its registered entities.</summary>
        Public Function SendQueueMessage(ByVal eventId As Short, ByVal taskXSLTExportId As Long, ByVal queueParameter As ExportQueueParameter, ByVal queueImmediately As Boolean) As Boolean Implements IExportsQueue.SendQueueMessage
            Dim task As XSLTExportTask = SelectTask(taskXSLTExportId)
            Dim queued As Boolean = False
            ' SelectTask gives Nothing for an unknown id, and then nothing is queued and False is
            ' returned.
            If task Is Nothing Then Return False
            ' ReadIds drains and disposes the entity reader before anything is queued, and each
            ' entity gets a fresh row because Queue writes task, time, status and id into the
            ' object it is given.
            For Each entityId As Long In ReadIds(XSLTQueueExportData.qryMMSTaskXSLTExportEntity_ListByTaskXSLTExportID_Reader(taskXSLTExportId))
                ' Queue is the left operand so it runs for every entity; written as queued OrElse
                ' Queue(...), the later entities would be skipped once one had succeeded.
                queued = Queue(task, New XSLTQueueExport With {.EventID = eventId, .EntityID = entityId, .BusinessDay = Date.Today}, queueImmediately) Or queued
            Next
            ' True when at least one entity's row was stored, even if other inserts failed.
            Return queued
        End Function

        Public Sub ProcessDelayMessage() Implements IExportsQueue.ProcessDelayMessage
            ' All delayed rows are loaded into a list first, so the reader is closed before any
            ' update or send runs.
            Dim exports As New XSLTQueueExportList
            Using reader = XSLTQueueExportData.qryMMSXSLTQueueExport_ListDelayed_Reader()
                While reader.Read()
                    exports.Add(New XSLTQueueExport(reader))
                End While
            End Using
            For Each export As XSLTQueueExport In exports
                Try
                    ' The new status is stored before the message goes out; if the update or the
                    ' send throws, the catch stores the row as Failed with the exception's
                    ' message, and the loop carries on with the next row.
                    export.Status = TaskQueueMessageStatus.ReadyToProcess
                    Update(export)
                    ' A task that no longer exists gives Nothing here, and Send then falls back to
                    ' queue 1.
                    Send(export, SelectTask(export.TaskXSLTExportID))
                Catch ex As Exception
                    export.Status = TaskQueueMessageStatus.Failed
                    export.Comment = ex.Message
                    Update(export)
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Returns False only when the export failed for good; a failure with retries left is stored
        ''' as Delayed with a growing wait (capped at an hour), for ProcessDelayMessage to send again.
        ''' </summary>
        Public Function ExecuteExport(ByVal export As XSLTQueueExport, ByVal taskController As ITaskController, ByVal queueNumber As Integer) As Boolean Implements IExportsQueue.ExecuteExport
            ' If the task is missing, task.TaskName or task.TaskID below throws inside the Try, so
            ' the catch sees task Is Nothing and marks the row Failed.
            Dim task As XSLTExportTask = SelectTask(export.TaskXSLTExportID)
            Try
                If taskController IsNot Nothing Then taskController.SetStatusMsg($"Executing export {task.TaskName} on queue {queueNumber}")
                ' Runs the export for the ids from the task's manager query and a one-item entity
                ' list holding this row's entity, passing the row itself as the last argument.
                XSLTService.ExecuteXSLTExport(task, ReadIds(XSLTQueueExportData.qryMMSTaskXSLTExportManager_ListByTaskXSLTExportID_Reader(task.TaskID)), New List(Of Long) From {export.EntityID}, Nothing, taskController, True, export)
                ' Reached only when the export call returns without throwing; the comment left by
                ' an earlier failed attempt is cleared.
                export.Status = TaskQueueMessageStatus.Processed
                export.Comment = String.Empty
            Catch ex As Exception
                export.Comment = ex.Message
                ' Retries go on until RetryCount reaches RetriesCount: with RetriesCount 3,
                ' failures at RetryCount 0, 1 and 2 are delayed and the one at 3 is final, so the
                ' export runs four times at most; with RetriesCount 0 the first error is final.
                If task Is Nothing OrElse task.RetriesCount <= export.RetryCount Then
                    export.Status = TaskQueueMessageStatus.Failed
                Else
                    export.Status = TaskQueueMessageStatus.Delayed
                    ' The wait doubles per retry and is worked out before RetryCount is raised:
                    ' with RetryIntervalSeconds 60 the waits are 60, 120 and 240 seconds, and from
                    ' RetryCount 6 (3840) the 3600-second cap applies.
                    export.TimeToExport = Date.Now.AddSeconds(Math.Min(task.RetryIntervalSeconds * (2 ^ export.RetryCount), 3600))
                    export.RetryCount += 1
                End If
            End Try
            ' Every outcome, success included, is written back by the row's id.
            Update(export)
            ' Processed and Delayed both count as success to the caller.
            Return export.Status <> TaskQueueMessageStatus.Failed
        End Function

        Private Shared Function QueueEventExports(ByVal export As XSLTQueueExport, ByVal ignoreEntityCheck As Boolean) As Boolean
            Dim tasks As New List(Of XSLTExportTask)
            Dim queued As Boolean = False
            ' All tasks are read first so the reader is closed before Queue inserts rows.
            Using reader = XSLTQueueExportData.qryMMSTaskXSLTExport_ListByEventID_Reader(export.EventID)
                While reader.Read()
                    tasks.Add(New XSLTExportTask(reader))
                End While
            End Using
            For Each task As XSLTExportTask In tasks
                ' A task is taken when the include query returns a number greater than zero for
                ' the task and this entity.
                If ignoreEntityCheck OrElse XSLTQueueExportData.qryMMSTaskXSLTExportEntity_IsIncluded_Scalar(task.TaskID, export.EntityID) > 0 Then
                    ' The same export object is passed for every task, so each Queue call
                    ' overwrites its task id, time, status, retry count and row id before
                    ' inserting; immediately is False, so each task's DelaySeconds applies.
                    queued = Queue(task, export, False) Or queued
                End If
            Next
            Return queued
        End Function

        ''' <summary>Stores the export as a new row for the task; one due now is sent at once, a later one waits as Delayed.</summary>
        Private Shared Function Queue(ByVal task As XSLTExportTask, ByVal export As XSLTQueueExport, ByVal immediately As Boolean) As Boolean
            export.TaskXSLTExportID = task.TaskID
            ' Date.Now is read again on the next line, so an immediate row or a DelaySeconds of 0
            ' is not later than that second reading and becomes ReadyToProcess; DelaySeconds 30
            ' gives a time 30 seconds ahead and the status Delayed.
            export.TimeToExport = If(immediately, Date.Now, Date.Now.AddSeconds(task.DelaySeconds))
            export.Status = If(export.TimeToExport > Date.Now, TaskQueueMessageStatus.Delayed, TaskQueueMessageStatus.ReadyToProcess)
            ' A new row always starts with no retries used, whatever count the object came in
            ' with.
            export.RetryCount = 0
            Dim id As Long? = Nothing
            ' Nothing is sent unless the insert reports at least one row and gives back an id,
            ' which Update later needs.
            If XSLTQueueExportData.qryMMSXSLTQueueExport_Insert(id, export.TaskXSLTExportID, export.EventID, export.EntityID, export.BusinessDay, export.EndDate, export.IntegerKey, export.LongKey, export.StringKey, export.VendorID, export.TimeToExport, export.Status, export.RetryCount, export.Comment) <= 0 OrElse id Is Nothing Then Return False
            export.XSLTQueueExportID = id
            ' Delayed rows are not sent here; ProcessDelayMessage sends them later.
            If export.Status = TaskQueueMessageStatus.ReadyToProcess Then Send(export, task)
            Return True
        End Function

        Private Shared Sub Send(ByVal export As XSLTQueueExport, ByVal task As XSLTExportTask)
            ' Queue numbers below 2 and a missing task all map to queue 1; a task on queue 3 goes
            ' to queue 3.
            Call New ExportMessage(export).Send(If(task IsNot Nothing AndAlso task.QueueNumber > 1, task.QueueNumber, 1))
        End Sub

        Private Shared Sub Update(ByVal export As XSLTQueueExport)
            ' Needs a row that has an id, from Queue's insert or from a database read;
            ' XSLTQueueExportID.Value throws when it is Nothing.
            XSLTQueueExportData.qryMMSXSLTQueueExport_Update(export.XSLTQueueExportID.Value, export.TimeToExport, export.Status, export.RetryCount, export.Comment)
        End Sub

        Private Shared Function SelectTask(ByVal taskXSLTExportId As Long) As XSLTExportTask
            Using reader = XSLTQueueExportData.qryMMSTaskXSLTExport_SelectByID_Reader(taskXSLTExportId)
                ' Only the first row is used; no row gives Nothing, which Send maps to queue 1 and
                ' ExecuteExport turns into a Failed row.
                Return If(reader.Read(), New XSLTExportTask(reader), Nothing)
            End Using
        End Function

        ''' <summary>
        ''' Takes ownership of the reader and disposes it even if a read throws; each row's first
        ''' column is read with GetInt64.
        ''' </summary>
        Private Shared Function ReadIds(ByVal reader As IDataReader) As List(Of Long)
            Dim ids As New List(Of Long)
            Using reader
                While reader.Read()
                    ids.Add(reader.GetInt64(0))
                End While
            End Using
            Return ids
        End Function

    End Class

End Namespace
