Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports RENVATEC.Utilities

''' <summary>Writes the vendor item's rule for the store or the zone; the order guide rules task applies it.</summary>
Public Class VendorItemRulesImportProvider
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
        Dim record As VendorItemRulesImport = DirectCast(importRecord, VendorItemRulesImport)
        ' A positive EntityID selects the store rule. Anything else falls through to the zone
        ' rule, using whatever ZoneID the record holds, even an unresolved one.
        If record.EntityID > 0 Then
            VendorData.qryRENVATECVendorItemEntityRule_Insert(record.VendorID, record.VendorItemCode, record.EntityID, record.Excluded, record.StartDate, record.EndDate, Nothing, 0, False)
        Else
            VendorData.qryRENVATECVendorItemZoneRule_Insert(record.VendorID, record.VendorItemCode, record.ZoneID, record.Excluded, record.StartDate, record.EndDate, Nothing, 0, False)
        End If
        ' The same EntityID test picks which location text, the store number or the zone name,
        ' appears in the message. Excluded is shown as the word excluded or included.
        Dim message As String = String.Format("Import Record #{0}: Vendor item {1} {2} at {3} from {4}", record.RecordNumber, record.VendorItemCode, If(record.Excluded, "excluded", "included"), If(record.EntityID > 0, record.StoreNumber, record.Zone), record.StartDate)
        ' This is audited as a successful Add and logged only at Verbose level.
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Add, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
