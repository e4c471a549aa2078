Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

''' <summary>Updates a mapped inventory item, or inserts a new one and maps the source system's ID to it.</summary>
Public Class ItemImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Passed to ImportService.LogEvent with each imported record.
    ''' </summary>
    Private _taskController As ITaskController

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        Me.LogLevel = logLevel
        _taskController = taskController
    End Sub

    Public Overrides Sub Import(ByVal importRecord As IImportable)
        Dim record As CustomIDMappedItemImport = DirectCast(importRecord, CustomIDMappedItemImport)
        ' A positive ItemID, set during record population from an existing mapping, loads the
        ' stored item so that fields not in the file keep their values. Otherwise a new Item is
        ' filled in.
        Dim item As Item = If(record.ItemID > 0, ItemService.GetByItemID_Reader(record.ItemID), New Item)
        item.ItemCode = record.ItemCode
        item.Description = record.Description
        item.GroupID = record.ItemGroupID
        item.SubGroupID = record.ItemSubGroupID
        item.InventoryUnit = record.InventoryUnit
        Dim operation As String = "updated"
        If record.ItemID > 0 Then
            ItemService.Update(item)
        Else
            ItemService.Insert(item)
            ' The insert does not return the new ID here, so it is read back by item code.
            ' ItemImportValidator rejects new items whose code already exists, which keeps this
            ' lookup pointing at the row just inserted.
            item.ItemID = ItemService.GetItemIDByItemCode(item.ItemCode)
            ' Links the source's external ID to the new item, so the next import of the same line
            ' resolves ItemID and updates instead of inserting again.
            ImportMapSourceItemService.Insert(New CustomIDMappedImportMapSourceItem With {.ImportMapSourceID = record.ImportMapSourceSystemID, .ImportEntityID = record.ImportEntityID, .SourceItemID = record.ExternalLinkID, .ItemID = item.ItemID})
            operation = "added"
        End If
        Dim message As String = String.Format("Import Record #{0}: Item: {1} Description: {2} {3}", record.RecordNumber, record.ItemCode, record.Description, operation)
        ' Logged at Verbose level, with an audit row tied to the master audit and the record
        ' number.
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Add, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
