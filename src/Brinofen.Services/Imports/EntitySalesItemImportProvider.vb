Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

''' <summary>Sets the sales item's price and whether it is in use, taxable and wasted at the store or at every store of the zone.</summary>
Public Class EntitySalesItemImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Passed to ImportService.LogEvent with each success entry this provider logs.
    ''' </summary>
    Private _taskController As ITaskController

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        Me.LogLevel = logLevel
        _taskController = taskController
    End Sub

    Public Overrides Sub Import(ByVal importRecord As IImportable)
        Dim record As EntitySalesItemImport = DirectCast(importRecord, EntitySalesItemImport)
        ' This is the same store-or-zone choice as the cost import: a positive EntityID means that
        ' store alone, and otherwise every store the zone lookup returns.
        Dim entityIDs As List(Of Long) = If(record.EntityID > 0, New List(Of Long) From {record.EntityID}, EntityZoneService.GetEntityListByZoneID(record.ZoneID))
        For Each entityID As Long In entityIDs
            ' Each store is checked on its own, so one zone record can insert rows at some stores
            ' and update them at others.
            If EntitySalesItemService.GetByEntityIDSalesItemID_Reader(entityID, record.SalesItemID) Is Nothing Then
                ' InUse is text and counts as in use only when it is exactly "1", so "Y", "true"
                ' or blank all give 0. The Boolean flags become 1 or 0.
                EntitySalesItemService.InsertForImport(entityID, record.SalesItemID, record.UnitSellingPrice, If(record.InUse = "1", 1, 0), If(record.IsTaxable, 1, 0), If(record.IsWaste, 1, 0))
            Else
                EntitySalesItemService.Update(entityID, record.SalesItemID, record.UnitSellingPrice, If(record.InUse = "1", 1, 0), If(record.IsWaste, 1, 0), If(record.IsTaxable, 1, 0))
            End If
        Next
        ' The log names the store number for a single-store record and the zone name otherwise.
        Dim message As String = String.Format("Import Record #{0}: Sales item {1} set at {2}", record.RecordNumber, record.ItemCode, If(record.EntityID > 0, record.StoreNumber, record.Zone))
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Add, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
