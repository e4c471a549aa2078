Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

''' <summary>Applies the vendor's shipping confirmation (its invoice number) to the purchase order.</summary>
Public Class ShippingConfirmationImportProvider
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
        Dim record As ShippingConfirmationImport = DirectCast(importRecord, ShippingConfirmationImport)
        ' The order is read again by number at import time, as a SimpleOrder rather than the
        ' TransactionSupplyOrder used during mapping.
        Dim order As SimpleOrder = OrderService.GetSimpleOrder(record.PurchaseOrderNumber)
        ' The invoice number is the only value from the record written onto the order before it is
        ' processed.
        order.InvoiceNumber = record.InvoiceNumber
        TransactionSupplyOrderService.ProcessShippingConfirmation(order, True)
        Dim message As String = String.Format("Import Record #{0}: Shipping confirmed for order {1}, invoice {2}", record.RecordNumber, record.PurchaseOrderNumber, record.InvoiceNumber)
        ' This is audited as an Update, where the other imports here log an Add.
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Update, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
