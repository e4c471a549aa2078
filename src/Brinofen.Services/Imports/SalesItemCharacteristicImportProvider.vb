Imports Brinofen.BusinessObjects
Imports Brinofen.Services.BaseSystem.Characteristics
Imports RENVATEC.Utilities

''' <summary>Gives the sales item exactly the characteristic values of the record.</summary>
Public Class SalesItemCharacteristicImportProvider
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
    ''' Converts the record's characteristic name and value pairs to value IDs and replaces the
    ''' sales item's characteristics with them, then logs an Update.
    ''' </summary>
    Public Overrides Sub Import(ByVal importRecord As IImportable)
        Dim record As SalesItemCharacteristicImport = DirectCast(importRecord, SalesItemCharacteristicImport)
        ' The error list handed to the helper here is new and is thrown away, so this method
        ' reports no lookup failures. The validator runs the same conversion and rejects any
        ' record for which it adds errors.
        CharacteristicService.UpdateSalesItemCharacteristics(record.SalesItemID, CharacteristicImportHelper.CharacteristicValueIDs(CharacteristicImportHelper.Pairs(record), New List(Of String)))
        Dim message As String = String.Format("Import Record #{0}: Characteristics of sales item {1} set", record.RecordNumber, record.SalesItemCode)
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Update, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
