Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

''' <summary>Updates a mapped item sub group, or inserts a new one and maps the source system's ID to it.</summary>
Public Class ItemSubGroupImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Passed to ImportService.LogEvent with each imported record.
    ''' </summary>
    Private _taskController As ITaskController

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        Me.LogLevel = logLevel
        _taskController = taskController
    End Sub

    ''' <summary>
    ''' A positive ItemSubGroupID, set during population from an existing mapping, means update.
    ''' Anything else inserts a new sub group and records its mapping.
    ''' </summary>
    Public Overrides Sub Import(ByVal importRecord As IImportable)
        Dim record As CustomIDMappedItemSubGroupImport = DirectCast(importRecord, CustomIDMappedItemSubGroupImport)
        ' The sub group is built new rather than loaded, so Update receives only the ID, name and
        ' description taken from the file.
        Dim subGroup As New ItemSubGroup With {.ItemSubGroupID = record.ItemSubGroupID, .ItemSubGroup = record.Name, .Description = record.Description}
        Dim operation As String = "updated"
        If record.ItemSubGroupID > 0 Then
            ItemSubGroupService.Update(subGroup)
        Else
            ItemSubGroupService.Insert(subGroup)
            ' The new ID is read back by name. ItemSubGroupImportValidator rejects duplicate
            ' names, which keeps this lookup on the row just inserted.
            subGroup.ItemSubGroupID = ItemSubGroupService.GetItemSubGroupByItemSubGroup(record.Name).ItemSubGroupID
            ' Links the source's external ID to the new sub group, so a later import of the same
            ' line finds it and updates instead.
            ImportMapSourceItemSubGroupService.Insert(New CustomIDMappedImportMapSourceItemSubGroup With {.ImportMapSourceID = record.ImportMapSourceSystemID, .ImportEntityID = record.ImportEntityID, .SourceItemSubGroupID = record.ExternalLinkID, .ItemSubGroupID = subGroup.ItemSubGroupID})
            operation = "added"
        End If
        Dim message As String = String.Format("Import Record #{0}: Sub Group: {1} Description: {2} {3}", record.RecordNumber, record.Name, record.Description, operation)
        ' Logged at Verbose level, with an audit row tied to the master audit and this record
        ' number.
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Add, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
