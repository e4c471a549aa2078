Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

''' <summary>Updates a mapped sales item department, or inserts a new one and maps the source system's ID to it.</summary>
Public Class CustomerSalesItemDepartmentImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Passed to ImportService.LogEvent for every imported record.
    ''' </summary>
    Private _taskController As ITaskController

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        Me.LogLevel = logLevel
        _taskController = taskController
    End Sub

    Public Overrides Sub Import(ByVal importRecord As IImportable)
        Dim record As CustomIDMappedSalesItemDepartmentImport = DirectCast(importRecord, CustomIDMappedSalesItemDepartmentImport)
        Dim operation As String = "updated"
        ' A positive ID comes from an existing mapping of the external ID, so that department is
        ' updated rather than duplicated.
        If record.SalesItemDeptID > 0 Then
            SalesItemDepartmentService.Update(record)
        Else
            ' The ID returned by the insert is written back to the record before the mapping
            ' insert uses it.
            record.SalesItemDeptID = SalesItemDepartmentService.InsertImport(record)
            ' Records which new department the ExternalLinkID now stands for, so a rerun of the
            ' same file takes the update branch. For example, "D3" inserted as 15 later resolves
            ' to 15.
            ImportMapSourceSalesItemDepartmentService.Insert(record.ImportMapSourceSystemID, record.ImportEntityID, record.ExternalLinkID, record.SalesItemDeptID)
            operation = "added"
        End If
        Dim message As String = String.Format("Import Record #{0}: Sales item department {1} {2}", record.RecordNumber, record.SalesItemDept, operation)
        ' Logs a Verbose success message and writes an audit row under the master audit.
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Add, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
