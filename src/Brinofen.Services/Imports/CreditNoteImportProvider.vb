Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

''' <summary>Raises a credit note against the purchase order named in the record.</summary>
Public Class CreditNoteImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Kept for LogEvent, which takes it with each success entry.
    ''' </summary>
    Private _taskController As ITaskController

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        ' Stored on the base class's LogLevel, which LogEvent compares against the Verbose level
        ' given with each entry.
        Me.LogLevel = logLevel
        _taskController = taskController
    End Sub

    Public Overrides Sub Import(ByVal importRecord As IImportable)
        ' Any other record type makes DirectCast throw InvalidCastException.
        Dim record As CreditNoteImport = DirectCast(importRecord, CreditNoteImport)
        ' The credit note is inserted before anything is logged, so when Insert throws, no success
        ' entry is written.
        TransactionSupplyOrderCreditNoteService.Insert(record.PurchaseOrderNumber, record.Reason)
        Dim message As String = String.Format("Import Record #{0}: Credit note added to order {1}", record.RecordNumber, record.PurchaseOrderNumber)
        ' Writes a Verbose success event. The audit entry has id 0 and carries the master audit's
        ' id, the record number and the Add operation.
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Add, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
