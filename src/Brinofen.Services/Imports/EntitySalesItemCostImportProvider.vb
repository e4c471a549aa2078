Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports RENVATEC.Utilities

''' <summary>Writes the sales item's cost of the type for the day, at the store or at every store of the zone.</summary>
Public Class EntitySalesItemCostImportProvider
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
        Dim record As EntitySalesItemCostImport = DirectCast(importRecord, EntitySalesItemCostImport)
        ' A positive EntityID targets that one store. Otherwise every store returned for ZoneID is
        ' written, so a zone of three stores gets three writes of the same cost. If the zone
        ' returns no stores, nothing is written, but the success entry below is still logged.
        Dim entityIDs As List(Of Long) = If(record.EntityID > 0, New List(Of Long) From {record.EntityID}, EntityZoneService.GetEntityListByZoneID(record.ZoneID))
        For Each entityID As Long In entityIDs
            ' The cost type enum is passed to the data call as its Integer value.
            EntitySalesItemData.qryRENVATECEntitySalesItemCost_InsertUpdate(entityID, record.SalesItemID, record.CostDate, CInt(record.CostTypeEnum), record.SalesCost, Nothing, 0, False)
        Next
        ' One entry is logged per record, however many stores were written.
        Dim message As String = String.Format("Import Record #{0}: Sales item {1} {2} cost {3} on {4}", record.RecordNumber, record.ItemCode, record.CostType, record.SalesCost, record.CostDate)
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Add, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
