Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

''' <summary>Records the received quantity and price on the purchase order's line for the item.</summary>
Public Class ReceiptAdviceImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Task controller passed to ImportService.LogEvent for every record; it is set once in the
    ''' constructor.
    ''' </summary>
    Private _taskController As ITaskController

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        Me.LogLevel = logLevel
        _taskController = taskController
    End Sub

    ''' <summary>
    ''' Writes the received price, quantity and lot number to the order line found when the record
    ''' was built. The two arguments after the price are always 0, and the last is Nothing. No
    ''' checks are made here, so the method relies on the validator having rejected unknown lines
    ''' and received orders.
    ''' </summary>
    Public Overrides Sub Import(ByVal importRecord As IImportable)
        Dim record As ReceiptAdviceImport = DirectCast(importRecord, ReceiptAdviceImport)
        TransactionSupplyOrderDetailService.UpdateReceive(record.TransactionSupplyOrderDetailID, record.ReceivedPrice, 0, 0, record.ReceivedQuantity, record.LotNumber, Nothing)
        Dim message As String = String.Format("Import Record #{0}: Item {1} x {2} received on order {3}", record.RecordNumber, record.ItemCode, record.ReceivedQuantity, record.PurchaseOrderNumber)
        ' Logged with the Update operation, because the order line already existed.
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Update, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
