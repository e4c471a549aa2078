Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities

''' <summary>Adds each imported line to the store's held order for the vendor, starting one when the store has none, as fulfilment does.</summary>
Public Class PurchaseOrderImportProvider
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
    ''' The vendor item is fetched again because the record holds only its ID. The result is used
    ''' without a null check, so the method depends on the validator having confirmed the item is
    ''' set up at the store. This lookup and the item lookup run before the transaction and outside
    ''' it.
    ''' </summary>
    Public Overrides Sub Import(ByVal importRecord As IImportable)
        Dim record As PurchaseOrderImport = DirectCast(importRecord, PurchaseOrderImport)
        Dim vendorEntityItem As VendorEntityItem = VendorEntityItemService.GetVendorEntityItemByVendorIDEntityIDVendorCode(record.VendorID, record.EntityID, record.VendorItemCode, Nothing)
        Dim item As Item = ItemService.GetByItemID_Reader(vendorEntityItem.ItemID)
        ' The held order lookup or creation and the line insert or quantity change share one
        ' ReadCommitted transaction, so they are committed together or not at all.
        Dim transaction As System.Data.SqlClient.SqlTransaction = Data.DataUtility.BeginTransaction("", System.Data.IsolationLevel.ReadCommitted)
        Try
            ' ListHold returns 0 when the store has no held order for this vendor. Only in that
            ' case is a new one created, so the record's DeliveryDate is used only for a new
            ' order, and an existing held order keeps its date.
            Dim orderID As Long = TransactionSupplyOrderService.ListHold(record.EntityID, record.VendorID, transaction)
            If orderID = 0 Then orderID = TransactionSupplyOrderService.InsertHold(record.EntityID, record.VendorID, record.DeliveryDate, MasterAudit.UserName, transaction)
            ' Looks for a line on the order with the same item and vendor code; 0 means there is
            ' none.
            Dim detailID As Long = TransactionSupplyOrderDetailService.GetBySupplyOrderIDAndItem(orderID, vendorEntityItem.ItemID, vendorEntityItem.VendorCode, transaction)
            If detailID = 0 Then
                ' A new line takes its quantity in the purchase unit, its price from the vendor
                ' item and its taxable flag from the item.
                InventoryProcessing.AddSupplyOrderDetail(record.VendorID, vendorEntityItem.VendorEntityItemID, orderID, vendorEntityItem.ItemID, record.Quantity, vendorEntityItem.PurchaseUnit, vendorEntityItem.PurchasePrice, item.TaxableFlag, False, False, transaction)
            Else
                ' Existing lines are topped up instead of duplicated. For example, two file lines
                ' for the same item with quantities 3 and 2 leave one order line of 5 on the held
                ' order.
                TransactionSupplyOrderDetailService.AddToOrderQty(detailID, record.Quantity, transaction)
            End If
            Data.DataUtility.CommitTransaction(transaction)
        Catch
            Data.DataUtility.RollbackTransaction(transaction)
            Throw
        End Try
        Dim message As String = String.Format("Import Record #{0}: Vendor item {1} x {2} ordered from vendor {3} for store {4}", record.RecordNumber, record.VendorItemCode, record.Quantity, record.VendorCode, record.StoreNumber)
        ImportService.LogEvent(message, "", ImportService.ImportEvent.LogEvent, ProcessLog, LogLevel, _taskController, New AuditDataImport(0, MasterAudit.AuditID, importRecord.RecordNumber, ImportService.DataImportType.Import, ImportService.DataImportEventType.SuccessEvent, ImportService.ImportOperation.Add, message), AuditLog, ImportService.ImportLoggingLevel.Verbose)
    End Sub
End Class
