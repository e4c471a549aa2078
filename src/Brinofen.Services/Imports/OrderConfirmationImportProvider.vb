Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

''' <summary>Sets the ordered quantity of the purchase order's line for the item to the quantity the vendor confirmed.</summary>
Public Class OrderConfirmationImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Passed to ImportService.LogEvent for each confirmation.
    ''' </summary>
    Private _taskController As ITaskController

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        Me.LogLevel = logLevel
        _taskController = taskController
    End Sub

    Public Overrides Sub Import(ByVal importRecord As IImportable)
        Dim record As OrderConfirmationImport = DirectCast(importRecord, OrderConfirmationImport)
        ' The line's current ordered quantity is read first because AddToOrderQty is given a
        ' change, not a total.
        Dim detail As TransactionSupplyOrderDetail = TransactionSupplyOrderDetailService.ListByID_Reader(record.TransactionSupplyOrderDetailID)
        ' Passing the confirmed quantity minus the current ordered quantity leaves the line at the
        ' confirmed value. For example, ordered 12 and confirmed 10 give -2, which brings it to
        ' 10. Confirming the same value again passes 0.
        TransactionSupplyOrderDetailService.AddToOrderQty(record.TransactionSupplyOrderDetailID, record.ConfirmedQuantity - detail.fOrdered_qty)
        ' Logged at Verbose level with an Update audit row for this record.
        Dim message As String = String.Format("Import Record #{0}: Item {1} confirmed at {2} on order {3}", record.RecordNumber, record.ItemCode, record.ConfirmedQuantity, record.PurchaseOrderNumber)
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Update, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
