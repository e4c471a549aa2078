Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

''' <summary>Inserts or updates the store's budget detail for the day, then rolls it up into the store's budget.</summary>
Public Class TransactionBudget2ImportProvider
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
        Dim record As TransactionBudgetImport = DirectCast(importRecord, TransactionBudgetImport)
        ' The entity, entity type and owner come from the record's Entity. The budget comes from
        ' record.Budget, and the transaction counts become Quantity and ForecastQty.
        Dim detail As New TransactionBudgetDetail With {.EntityID = record.Entity.EntityID, .EntityTypeID = record.Entity.EntityTypeID, .OwnerEntityID = record.Entity.OwnerEntityID, .BudgetDate = record.BudgetDate,
            .Budget = record.Budget, .Forecast = record.Forecast, .Quantity = record.TransactionCount, .ForecastQty = record.ForecastTransactionCount}
        ' The detail is saved before the rollup, so that UpdateBudgetFromBudgetDetail, keyed only
        ' by entity and date, sees the value just written.
        TransactionBudgetDetailService.InsertUpdateDetailBudgetRecord(detail)
        TransactionBudgetService.UpdateBudgetFromBudgetDetail(detail.EntityID, detail.BudgetDate)
        Dim message As String = String.Format("Import Record #{0}: Store {1} budget {2} on {3}", record.RecordNumber, record.StoreNumber, record.Budget, record.BudgetDate)
        ' This is audited as a successful Add and logged only at Verbose level.
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Add, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
