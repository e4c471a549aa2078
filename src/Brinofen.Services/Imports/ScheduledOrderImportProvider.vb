Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

''' <summary>Keeps the scheduled order as an order action item of the store.</summary>
Public Class ScheduledOrderImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Held only so that each logged event can be passed on to ImportService.LogEvent.
    ''' </summary>
    Private _taskController As ITaskController

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        Me.LogLevel = logLevel
        _taskController = taskController
    End Sub

    Public Overrides Sub Import(ByVal importRecord As IImportable)
        ' DirectCast throws InvalidCastException if the record is of any other import type.
        Dim record As ScheduledOrderImport = DirectCast(importRecord, ScheduledOrderImport)
        ' OrderRequiredOffset is the whole-day gap between the two dates once their time of day is
        ' dropped: an order at 23:00 on the 3rd with delivery at 01:00 on the 5th gives 2. A
        ' delivery before the order gives a negative value. The pattern starts and ends on the
        ' order date with one occurrence, which makes it a one-off.
        ActionItemService.SaveOrderActionItem(New ActionItem With {.ActionTypeID = ActionItem.ActionType.Order, .Title = "Scheduled Order", .EntityID = record.EntityID, .IsActive = True,
            .OrderRequiredOffset = (record.DeliveryDate.Date - record.OrderDate.Date).Days, .Pattern = New DatePattern With {.StartDate = record.OrderDate, .EndDate = record.OrderDate, .Occurences = 1}})
        Dim message As String = String.Format("Import Record #{0}: Order scheduled for store {1} on {2}, delivery {3}", record.RecordNumber, record.EntityID, record.OrderDate, record.DeliveryDate)
        ' The event is written only at Verbose logging, and it is audited as a successful Add
        ' against the master audit.
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Add, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
