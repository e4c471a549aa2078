Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Projections
Imports Brinofen.MessageQueuing.Model
Imports Brinofen.Services.BaseSystem.Queues
Imports RENVATEC.Utilities

''' <summary>Queues the imported cannibalisation for the forecasting service, which saves it against the named promotion.</summary>
Public Class ForecastCannibalisationImportProvider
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
        Dim record As ForecastCannibalisationImport = DirectCast(importRecord, ForecastCannibalisationImport)
        ' Calling .Value on a nullable with no value throws, so this relies on
        ' ForecastCannibalisationImportValidator having already accepted the mirror start date.
        ' The whole record travels in the message together with the action that asks the receiver
        ' to insert an item impact.
        Dim queueMessage As New ForecastAdjustmentMessage(ForecastMessage.ForecastAction.InsertIntroduceItemImpactFromImport, record, AdjustmentImportHelper.ExtractDate(record.MirrorStartDate).Value)
        ' The record is only queued here and this method writes nothing itself, so the success
        ' entry below means the message was sent.
        queueMessage.Send()
        ' The percentage is quoted as the raw text from the record, not the parsed value.
        Dim message As String = String.Format("Import Record #{0}: Promotion {1} cannibalises {2} by {3}", record.RecordNumber, record.PromotionName, record.CannibalisedSalesItem, record.AdjustmentPercentage)
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Add, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
