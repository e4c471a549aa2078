Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports RENVATEC.Utilities

''' <summary>Updates the store of the record's number, or inserts it, and puts it in its zone.</summary>
Public Class EntityImportProvider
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
        Dim record As EntityImport = DirectCast(importRecord, EntityImport)
        Dim operation As String = "updated"
        ' A positive EntityID means PopulateRecordInternals found a store with this number. The
        ' name, type and owner are then updated.
        If record.EntityID > 0 Then
            EntityData.qryMMSEntity_UpdateFromImport(record.EntityID, record.Entity, record.EntityTypeID, record.OwnerEntityID, Nothing, 0, False)
        Else
            ' The insert returns the new store's ID, which the zone and cache steps below need.
            record.EntityID = CLng(EntityData.qryMMSEntity_InsertFromImport_Scalar(record.StoreNumber, record.Entity, record.EntityTypeID, record.OwnerEntityID, Nothing, 0, False))
            operation = "added"
        End If
        ' The zone link is written only when a zone resolved, so a store imported without a zone
        ' keeps whatever zone it had.
        If record.ZoneID > 0 Then EntityZoneService.InsertUpdateEntityZone(record.EntityID, record.ZoneID)
        ' Evicts this store's cache entry after the write and zone change, so an entry cached
        ' before the write is not reused.
        EntityService.RemoveEntityFromCache(record.EntityID)
        Dim message As String = String.Format("Import Record #{0}: Store {1} {2} {3}", record.RecordNumber, record.StoreNumber, record.Entity, operation)
        ' Reports "added" or "updated" in the message, while the audit entry always uses the Add
        ' operation.
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Add, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
