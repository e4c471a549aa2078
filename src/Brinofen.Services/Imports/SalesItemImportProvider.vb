Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

''' <summary>Updates the mapped sales item's code, description, price, group, department and category, or adds the sales item and maps the source system's ID to it.</summary>
Public Class SalesItemImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Task controller passed to ImportService.LogEvent for every record; it is set once in the
    ''' constructor.
    ''' </summary>
    Private _taskController As ITaskController

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        Me.LogLevel = logLevel
        _taskController = taskController
    End Sub

    ''' <summary>
    ''' A SalesItemID above zero means the source ID is already mapped, so the existing sales item
    ''' is loaded and updated. Otherwise a new sales item is added, and the source, import entity
    ''' and external link ID are recorded against its new ID.
    ''' </summary>
    Public Overrides Sub Import(ByVal importRecord As IImportable)
        Dim record As CustomIDMappedSalesItemImport = DirectCast(importRecord, CustomIDMappedSalesItemImport)
        ' Only the six fields below are written. On an update every other field keeps its loaded
        ' value, and on an add it keeps the SalesItem default.
        Dim salesItem As SalesItem = If(record.SalesItemID > 0, SalesItemService.GetBySalesItemID_Reader(record.SalesItemID), New SalesItem)
        salesItem.ItemCode = record.ItemCode
        salesItem.Description = record.Description
        salesItem.SalesUnitPrice = record.SalesUnitPrice
        salesItem.GroupID = record.GroupID
        salesItem.SalesItemDeptID = record.SalesItemDeptID
        salesItem.SalesCategoryID = record.SalesCategoryID
        Dim operation As String = "updated"
        If record.SalesItemID > 0 Then
            SalesItemService.UpdateSalesItem(salesItem)
        Else
            ' The new ID is stored on the record before the mapping insert, which uses it.
            record.SalesItemID = SalesItemService.AddSalesItem(salesItem)
            ' Runs only for new sales items; an update leaves the existing mapping row alone.
            ImportMapSourceSalesItemService.Insert(record.ImportMapSourceID, record.ImportEntityID, record.ExternalLinkID, record.SalesItemID)
            operation = "added"
        End If
        Dim message As String = String.Format("Import Record #{0}: Sales item {1} {2} {3}", record.RecordNumber, record.ItemCode, record.Description, operation)
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Add, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
