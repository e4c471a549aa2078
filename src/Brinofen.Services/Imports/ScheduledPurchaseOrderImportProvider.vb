Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

''' <summary>Keeps the scheduled purchase order as an order action item of the store for the vendor.</summary>
Public Class ScheduledPurchaseOrderImportProvider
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
        Dim record As ScheduledPurchaseOrderImport = DirectCast(importRecord, ScheduledPurchaseOrderImport)
        ' This builds the same one-off action item as the scheduled order import, but it also
        ' carries VendorID. Order on 10 June with delivery on 12 June gives an offset of 2.
        ' ScheduledPurchaseOrderImportValidator flags delivery before the order, which would
        ' otherwise give a negative offset.
        ActionItemService.SaveOrderActionItem(New ActionItem With {.ActionTypeID = ActionItem.ActionType.Order, .Title = "Scheduled Order", .EntityID = record.EntityID, .VendorID = record.VendorID, .IsActive = True,
            .OrderRequiredOffset = (record.DeliveryDate.Date - record.OrderDate.Date).Days, .Pattern = New DatePattern With {.StartDate = record.OrderDate, .EndDate = record.OrderDate, .Occurences = 1}})
        ' The message shows the vendor code and the store number from the file, not the resolved
        ' IDs.
        Dim message As String = String.Format("Import Record #{0}: Order from vendor {1} scheduled for store {2} on {3}", record.RecordNumber, record.VendorCode, record.StoreNumber, record.OrderDate)
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Add, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
