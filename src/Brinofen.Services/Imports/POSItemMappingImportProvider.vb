Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports RENVATEC.Utilities

''' <summary>Links the store POS's item code to the sales item.</summary>
Public Class POSItemMappingImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Task controller handed to ImportService.LogEvent for every record this provider imports; it
    ''' is set once in the constructor and is not changed afterwards.
    ''' </summary>
    Private _taskController As ITaskController

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        Me.LogLevel = logLevel
        _taskController = taskController
    End Sub

    ''' <summary>
    ''' Casts the record to POSItemMappingImport, so any other record type throws an
    ''' InvalidCastException here. It inserts the mapping from the store's poll POS ID and POS item
    ''' code to the sales item, then writes a Verbose log entry and a success audit entry with the
    ''' Add operation.
    ''' </summary>
    Public Overrides Sub Import(ByVal importRecord As IImportable)
        Dim record As POSItemMappingImport = DirectCast(importRecord, POSItemMappingImport)
        ' The last three arguments are always Nothing, 0 and False, so nothing from the record
        ' reaches them.
        PollPOSData.qryRENVATECPollPOSItemMapping_Insert(record.PollPOSID, record.PollCode, record.SalesItemID, Nothing, 0, False)
        Dim message As String = String.Format("Import Record #{0}: POS item {1} mapped to {2} at store {3}", record.RecordNumber, record.PollCode, record.ItemCode, record.StoreNumber)
        ' The message names the item code and store number rather than the IDs, so a reader can
        ' match it to the source file line.
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Add, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
