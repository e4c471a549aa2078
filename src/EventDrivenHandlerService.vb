' Raises business events onto two channels: the exports queue, resolved through IoC and cached in
' a shared field, and EventTaskQueueService, which hands each event to the tasks configured for
' it. Each RaiseQueueEvent overload sends to the exports queue first and the task queue second.
' The task-queue message is named by the EventDrivenType description of eventId and stamped with
' the entity's local time. ProcessDelayMessage releases delayed messages from both channels in the
' same order.
Imports System.Messaging
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Enums
Imports Brinofen.BusinessObjects.ExportAndImports
Imports Brinofen.Common
Imports Brinofen.Exports.Interfaces
Imports Brinofen.Services.Interfaces
Imports Brinofen.Services.BaseSystem.Queues
Imports Brinofen.Services.Interfaces.BaseSystem.Queues
Imports RENVATEC.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Data.Core.Reporting.Exports
Imports System.Data.SqlClient
Public Class EventDrivenHandlerService
    Private Shared _exportsQueue As IExportsQueue
    Private Shared ReadOnly Property ExportsQueue As IExportsQueue
        Get
            ' Resolved on first access and reused for every later call, since nothing resets the
            ' shared field.
            If _exportsQueue Is Nothing Then
                _exportsQueue = IoC.Resolve(Of IExportsQueue)()
            End If
            Return _exportsQueue
        End Get
    End Property

    Public Shared Sub RaiseQueueEvent(ByVal entityId As Long, ByVal eventId As Short, ByVal businessDay As Date, Optional ByVal ignoreEntityCheck As Boolean = False)
        ' The two sends sit in separate Try blocks, so an exception from the exports queue is
        ' handled and the task queue is still notified.
        Try
            ExportsQueue.SendQueueMessage(eventId, entityId, businessDay, ignoreEntityCheck)
        Catch ex As Exception
            ' The return value of HandleException is ignored, so nothing is rethrown and the
            ' caller never sees the failure.
            ExceptionPolicy.HandleException(ex, "Service Policy")
        End Try
        Try
            ' A new message has no TaskQueueMessageID, which makes
            ' EventTaskQueueService.SendQueueMessage treat it as a fresh event and pass it to
            ' every task configured for eventId.
            EventTaskQueueService.SendQueueMessage(New TaskQueueMessage() With {.EventID = eventId, .EventName = EnumUtils(Of EventDrivenType).GetDescription(CType(eventId, EventDrivenType)), .EntityEventTime = EntityService.GetLocalEntityTime(entityId), .EntityID = entityId, .BusinessDay = businessDay})
        Catch ex As Exception
            ExceptionPolicy.HandleException(ex, "Service Policy")
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other overloads, failures here are audited and rethrown as MxException, so an
    ''' exports-queue failure stops the task-queue send and the caller must handle it. Omitted key
    ''' types get the enum's default value.
    ''' </summary>
    Public Shared Sub RaiseQueueEvent(ByVal entityId As Long, ByVal eventId As Short, ByVal businessDay As Date, ByVal integerKey As Integer, ByVal longKey As Long, ByVal stringKey As String, Optional ignoreEntityCheck As Boolean = False, Optional vendorId As Long = 0, Optional integerKeyType As EventDrivenKeyType = Nothing, Optional longKeyType As EventDrivenKeyType = Nothing, Optional stringKeyType As EventDrivenKeyType = Nothing)
        Try
            ExportsQueue.SendQueueMessage(eventId, entityId, businessDay, integerKey, longKey, stringKey, vendorId, ignoreEntityCheck)
        Catch ex As Exception
            AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.RuntimeError, AuditItem.AuditEvent.MxException, "Fail", ex.ToString())))
            Throw New MxException($"Failed to RaiseQueueEvent for ExportsQueue. stringKeyType: {longKeyType}, longKey: {longKey}, Exception:{ex.Message}")
        End Try
        Try
            EventTaskQueueService.SendQueueMessage(New TaskQueueMessage() With {
                    .EventID = eventId, .EventName = EnumUtils(Of EventDrivenType).GetDescription(CType(eventId, EventDrivenType)),
                    .EntityEventTime = EntityService.GetLocalEntityTime(entityId), .EntityID = entityId,
                    .BusinessDay = businessDay,
                    .VendorID = vendorId,
                    .IntegerKeyType = If(integerKeyType = EventDrivenKeyType.None, String.Empty, integerKeyType.ToString), .IntegerKey = integerKey,
                    .LongKeyType = If(longKeyType = EventDrivenKeyType.None, String.Empty, longKeyType.ToString), .LongKey = longKey,
                    .StringKeyType = If(stringKeyType = EventDrivenKeyType.None, String.Empty, stringKeyType.ToString), .StringKey = stringKey
                })
        Catch ex As Exception
            AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.RuntimeError, AuditItem.AuditEvent.MxException, "Fail", ex.ToString())))
            Throw New MxException($"Failed to RaiseQueueEvent for EventTaskQueueService. stringKeyType: {longKeyType}, longKey: {longKey}, Exception:{ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' The exports queue gets DateTimeUnitType.DateRange with both bounds, but the task-queue
    ''' message has one BusinessDay field, so only startDate reaches it.
    ''' </summary>
    Public Shared Sub RaiseQueueEvent(ByVal entityId As Long, ByVal eventId As Short, ByVal startDate As Date, ByVal endDate As Date)
        Try
            ExportsQueue.SendQueueMessage(eventId, entityId, DateTimeUnitType.DateRange, startDate, endDate)
        Catch ex As Exception
            ExceptionPolicy.HandleException(ex, "Service Policy")
        End Try

        Try
            EventTaskQueueService.SendQueueMessage(New TaskQueueMessage() With {.EventID = eventId, .EventName = EnumUtils(Of EventDrivenType).GetDescription(CType(eventId, EventDrivenType)), .EntityEventTime = EntityService.GetLocalEntityTime(entityId), .EntityID = entityId, .BusinessDay = startDate})
        Catch ex As Exception
            ExceptionPolicy.HandleException(ex, "Service Policy")
        End Try
    End Sub

    ''' <summary>
    ''' Only the exports queue is used; 0 is passed as the first argument, and exceptions reach the
    ''' caller because there is no Try here.
    ''' </summary>
    Public Shared Function RaiseExportQueueEvent(ByVal taskXSLTExportID As Long, ByVal queueParameter As ExportQueueParameter, Optional queueImmediately As Boolean = False) As Boolean
        Return ExportsQueue.SendQueueMessage(0, taskXSLTExportID, queueParameter, queueImmediately)
    End Function

    ''' <summary>
    ''' Each queue is processed in its own Try, so a failing exports queue still lets delayed task
    ''' messages be released; taskController may be Nothing.
    ''' </summary>
    Public Shared Sub ProcessDelayMessage(ByVal taskController As ITaskController)
        Try
            If taskController IsNot Nothing Then
                taskController.SetStatusMsg("Processing delay export queue messages")
            End If
            ExportsQueue.ProcessDelayMessage()
        Catch ex As Exception
            ExceptionPolicy.HandleException(ex, "Service Policy")
        End Try
        Try
            If taskController IsNot Nothing Then
                taskController.SetStatusMsg("Processing delay task queue messages")
            End If
            EventTaskQueueService.ProcessDelayMessage()
        Catch ex As Exception
            ExceptionPolicy.HandleException(ex, "Service Policy")
        End Try
    End Sub
End Class
