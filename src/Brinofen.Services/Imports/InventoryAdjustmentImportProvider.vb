Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports RENVATEC.Utilities

''' <summary>Writes the adjustment of the item's stock at the store with its reason.</summary>
Public Class InventoryAdjustmentImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Passed to ImportService.LogEvent with the success entry.
    ''' </summary>
    Private _taskController As ITaskController

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        Me.LogLevel = logLevel
        _taskController = taskController
    End Sub

    Public Overrides Sub Import(ByVal importRecord As IImportable)
        Dim record As InventoryAdjustmentImport = DirectCast(importRecord, InventoryAdjustmentImport)
        ' EntityID and ItemID were set by
        ' InventoryAdjustmentImportMapProvider.PopulateRecordInternals and are not looked up here.
        ' The user name is read from MasterAudit, so MasterAudit must be set before Import is
        ' called.
        TransactionStockAdjustData.qryRENVATECTransactionStockAdjust_InsertFromImport(record.EntityID, record.ItemID, record.AdjustmentDate, record.AdjustmentType, record.Reason, record.Quantity, record.Unit, MasterAudit.UserName, Nothing, 0, False)
        ' The message quotes the type, item code and quantity as read from the record, along with
        ' the store number rather than the resolved ID.
        Dim message As String = String.Format("Import Record #{0}: {1} of item {2} x {3} at store {4}", record.RecordNumber, record.AdjustmentType, record.ItemCode, record.Quantity, record.StoreNumber)
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Add, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
