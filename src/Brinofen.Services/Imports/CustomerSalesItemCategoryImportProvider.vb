Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

''' <summary>Updates a mapped sales item category, or inserts a new one and maps the source system's ID to it.</summary>
Public Class CustomerSalesItemCategoryImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Handed to ImportService.LogEvent with each success message.
    ''' </summary>
    Private _taskController As ITaskController

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        Me.LogLevel = logLevel
        _taskController = taskController
    End Sub

    Public Overrides Sub Import(ByVal importRecord As IImportable)
        Dim record As CustomIDMappedSalesItemCategoryImport = DirectCast(importRecord, CustomIDMappedSalesItemCategoryImport)
        Dim operation As String = "updated"
        ' A positive ID means the map provider found a mapping for the external ID, so the
        ' existing category is updated in place.
        If record.ItemSalesCategoryID > 0 Then
            ItemSalesCategoryService.Update(record)
        Else
            ' The insert returns the new ID. It is stored on the record before the mapping insert
            ' below reads it.
            record.ItemSalesCategoryID = ItemSalesCategoryService.InsertImport(record)
            ' Maps the ExternalLinkID to the new ID, so a later import of the same external ID
            ' updates this category. For example, unmapped "C7" is inserted as 42, and on the next
            ' run "C7" resolves to 42 and takes the update branch.
            ImportMapSourceSalesItemCategoryService.Insert(record.ImportMapSourceSystemID, record.ImportEntityID, record.ExternalLinkID, record.ItemSalesCategoryID)
            operation = "added"
        End If
        Dim message As String = String.Format("Import Record #{0}: Sales item category {1} {2}", record.RecordNumber, record.ItemSalesCategory, operation)
        ' Logs the success message at Verbose level, with an audit entry under the master audit.
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Add, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
