Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

''' <summary>Updates a mapped sales item group, or inserts a new one and maps the source system's ID to it.</summary>
Public Class CustomerSalesItemGroupImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Passed to ImportService.LogEvent with each success message.
    ''' </summary>
    Private _taskController As ITaskController

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        Me.LogLevel = logLevel
        _taskController = taskController
    End Sub

    Public Overrides Sub Import(ByVal importRecord As IImportable)
        Dim record As CustomIDMappedSalesItemGroupImport = DirectCast(importRecord, CustomIDMappedSalesItemGroupImport)
        Dim operation As String = "updated"
        ' A positive ID means the external ID was already mapped, so the existing group is
        ' updated.
        If record.SalesItemGroupID > 0 Then
            SalesItemGroupService.Update(record)
        Else
            ' The insert returns the new group ID, which the mapping insert below needs.
            record.SalesItemGroupID = SalesItemGroupService.InsertImport(record)
            ' Stores the ExternalLinkID-to-group mapping so that the next import of the same
            ' external ID updates this group. For example, "G2" inserted as 8 later resolves to 8.
            ImportMapSourceSalesItemGroupService.Insert(record.ImportMapSourceSystemID, record.ImportEntityID, record.ExternalLinkID, record.SalesItemGroupID)
            operation = "added"
        End If
        Dim message As String = String.Format("Import Record #{0}: Sales item group {1} {2}", record.RecordNumber, record.SalesItemGroup, operation)
        ' Logs at Verbose level with an audit entry under the master audit.
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Add, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
