Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

''' <summary>Stores the vendor's invoice number and note on the confirmed purchase order.</summary>
Public Class OrderConfirmationSimpleImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Passed to ImportService.LogEvent for each confirmed order.
    ''' </summary>
    Private _taskController As ITaskController

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        Me.LogLevel = logLevel
        _taskController = taskController
    End Sub

    ''' <summary>
    ''' Each text field is written independently, so a line can carry just an invoice number, just a
    ''' note, both or neither.
    ''' </summary>
    Public Overrides Sub Import(ByVal importRecord As IImportable)
        Dim record As OrderConfirmationSimpleImport = DirectCast(importRecord, OrderConfirmationSimpleImport)
        ' An empty invoice number skips the call, which keeps whatever the order already holds.
        If Not String.IsNullOrEmpty(record.InvoiceNumber) Then TransactionSupplyOrderService.UpdateInvoiceNumber(record.PurchaseOrderNumber, record.InvoiceNumber)
        ' The same applies to the note: it is written only when the file supplies one.
        If Not String.IsNullOrEmpty(record.OrderNote) Then TransactionSupplyOrderService.UpdateOrderNote(record.PurchaseOrderNumber, record.OrderNote)
        ' The line is logged as confirmed even when both fields were empty and nothing was
        ' written.
        Dim message As String = String.Format("Import Record #{0}: Order {1} confirmed", record.RecordNumber, record.PurchaseOrderNumber)
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Update, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
