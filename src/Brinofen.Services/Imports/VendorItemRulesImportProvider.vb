Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

''' <summary>Sets the ordering rules (minimum, maximum, restricted) of the store's vendor item.</summary>
Public Class VendorItemRulesImportProvider
    Inherits ImportProviderBase

    Private _taskController As ITaskController

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        Me.LogLevel = logLevel
        _taskController = taskController
    End Sub

    Public Overrides Sub Import(ByVal importRecord As IImportable)
        Dim record As VendorItemRulesImport = DirectCast(importRecord, VendorItemRulesImport)
        VendorEntityItemData.qryMMSVendorEntityItem_UpdateOrderRules(record.VendorEntityItemID, record.MinOrderQty, record.MaxOrderQty, record.RestrictedOrder, Nothing, 0, False)
        Dim message As String = String.Format("Import Record #{0}: Rules set for vendor item {1} at store {2}", record.RecordNumber, record.VendorItemCode, record.StoreNumber)
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Update, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
