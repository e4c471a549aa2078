Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Common.Utils
Imports Brinofen.Data
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Services.Interfaces.Inventory.InventoryItems

''' <summary>
''' Supply (purchase) order headers: lookups, holds, fulfillment steps, receiving and invoices.
''' The instance members serve Ordering's ITransactionSupplyOrderService.
''' </summary>
Public Class TransactionSupplyOrderService
    Implements Global.Brinofen.Ordering.Services.Interfaces.ITransactionSupplyOrderService

    Private Const HoldStatus As String = "Hold"

    Public Shared Function GetSupplyOrder(ByVal transactionSupplyOrderId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As TransactionSupplyOrder
        Dim orders = ToList(TransactionSupplyOrderData.qryMMSTransactionSupplyOrder_GetByID(transactionSupplyOrderId, "table0", Nothing, transaction))
        Return orders.FirstOrDefault()
    End Function

    Public Shared Function ListBySalesOrderID(ByVal transactionSalesOrderId As Long, ByVal transaction As SqlTransaction) As TransactionSupplyOrderList
        Return ToList(TransactionSupplyOrderData.qryMMSTransactionSupplyOrder_ListBySalesOrderID(transactionSalesOrderId, "table0", Nothing, transaction))
    End Function

    ''' <summary>The store's orders entered between the two store times.</summary>
    Public Shared Function ListForMobile(ByVal entityId As Long, ByVal fromDate As Date, ByVal toDate As Date) As TransactionSupplyOrderList
        Return ToList(TransactionSupplyOrderData.qryMMSTransactionSupplyOrder_ListForMobile(entityId, fromDate, toDate))
    End Function

    Public Shared Function GetByVendorIDAndInvoiceNo(ByVal vendorId As String, ByVal invoiceNumber As String) As TransactionSupplyOrderList
        Return ToList(TransactionSupplyOrderData.qryMMSTransactionSupplyOrder_GetByVendorIDAndInvoiceNo(vendorId, invoiceNumber))
    End Function

    Public Shared Function IsOrderReceived(ByVal transactionSupplyOrderId As Long) As Boolean
        Dim order = GetSupplyOrder(transactionSupplyOrderId)
        Return order IsNot Nothing AndAlso IsReceived(order)
    End Function

    ''' <summary>Hours by which the vendor extends the receive window of the order (0 when none).</summary>
    Public Shared Function CheckOrderReceiveDateExtended(ByVal transactionSupplyOrderId As Long) As Double
        Dim hours = TransactionSupplyOrderData.qryMMSTransactionSupplyOrder_CheckOrderReceiveDateExtended_Scalar(transactionSupplyOrderId)
        Return If(hours Is Nothing OrElse IsDBNull(hours), 0, CDbl(hours))
    End Function

    ''' <summary>The id of the store's order on hold for the supplier, or 0 when there is none.</summary>
    Public Shared Function ListHold(ByVal entityId As Long, ByVal supplierId As String, ByVal transaction As SqlTransaction) As Long
        Dim id = TransactionSupplyOrderData.qryMMSTransactionSupplyOrder_GetByStatus_Scalar(entityId, supplierId, HoldStatus, transaction)
        Return If(id Is Nothing OrElse IsDBNull(id), 0, CLng(id))
    End Function

    ''' <summary>Opens an order on hold for the supplier, collecting fulfillment lines until it is sent; returns its id.</summary>
    Public Shared Function InsertHold(ByVal entityId As Long, ByVal supplierId As String, ByVal requiredDate As Date, ByVal userName As String, ByVal transaction As SqlTransaction) As Long
        Return CLng(TransactionSupplyOrderData.qryMMSTransactionSupplyOrder_Insert_Scalar(entityId, supplierId, requiredDate, userName, HoldStatus, transaction))
    End Function

    Public Shared Sub Update(ByVal order As TransactionSupplyOrder, ByVal transaction As SqlTransaction)
        TransactionSupplyOrderData.qryMMSTransactionSupplyOrder_Update(order.iTransaction_num, order.iRequired_dt, order.iEntry_dt, order.TransactionSalesOrderID, transaction)
    End Sub

    Public Shared Function UpdateInvoiceNumber(ByVal transactionSupplyOrderId As Long, ByVal invoiceNumber As String, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Return TransactionSupplyOrderData.qryMMSTransactionSupplyOrder_UpdateInvoiceNumber(transactionSupplyOrderId, invoiceNumber, transaction)
    End Function

    Public Shared Function UpdateOrderNote(ByVal transactionSupplyOrderId As Long, ByVal orderNote As String, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Return TransactionSupplyOrderData.qryMMSTransactionSupplyOrder_UpdateOrderNote(transactionSupplyOrderId, orderNote, transaction)
    End Function

    ''' <summary>The held order is authorised by the approver and leaves hold as placed.</summary>
    Public Shared Sub FulfillmentApprove(ByVal transactionSupplyOrderId As Long, ByVal userName As String, ByVal applyDate As Date, ByVal transaction As SqlTransaction)
        TransactionSupplyOrderData.qryMMSTransactionSupplyOrder_FulfillmentApprove(transactionSupplyOrderId, userName, applyDate, transaction)
    End Sub

    ''' <summary>The order is marked sent by the fulfillment centre, linked to the fulfillment order.</summary>
    Public Shared Sub FulfillmentDispatch(ByVal transactionSupplyOrderId As Long, ByVal transactionFulfillmentOrderId As Long, ByVal userName As String, ByVal applyDate As Date, ByVal transaction As SqlTransaction)
        TransactionSupplyOrderData.qryMMSTransactionSupplyOrder_FulfillmentDispatch(transactionSupplyOrderId, transactionFulfillmentOrderId, userName, applyDate, transaction)
    End Sub

    ''' <summary>Cancels an order not yet received; with audit the cancellation is audited. True when it was cancelled.</summary>
    Public Shared Function CancelSupplyOrder(ByVal transactionSupplyOrderId As Long, ByVal currentUser As BusinessUser, ByVal audit As Boolean, ByVal transaction As SqlTransaction) As Boolean
        Dim order = GetSupplyOrder(transactionSupplyOrderId, transaction)
        If order Is Nothing OrElse IsReceived(order) Then Return False
        Dim cancelled = TransactionSupplyOrderData.qryMMSTransactionSupplyOrder_Cancel(transactionSupplyOrderId, currentUser.FullName, transaction) > 0
        If cancelled AndAlso audit Then
            AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Ordering, AuditItem.AuditEvent.Ordering_OrderBatchCancelled, "Supply order cancelled",
                String.Format("Supply order {0} cancelled by {1}", transactionSupplyOrderId, currentUser.FullName), CInt(order.EntityID), transaction), Nothing), False, transaction)
        End If
        Return cancelled
    End Function

    ''' <summary>
    ''' Receives in full, as of receiveDate, the open supply orders made for the sales order
    ''' templateId, marking them received by authorizedBy with the given auto status.
    ''' </summary>
    Public Shared Sub AutoReceive(ByVal templateId As Long, ByVal entityId As Long, ByVal applyDate As ApplyDateHolder, ByVal authorizedBy As String, ByVal receiveDate As Date,
                                  ByVal inventoryItemList As List(Of IInventoryItem), ByVal supplyOrderAutoStatus As Brinofen.Ordering.BusinessObjects.SupplyOrderAutoStatus, ByVal transaction As SqlTransaction)
        For Each order As TransactionSupplyOrder In ListBySalesOrderID(templateId, transaction)
            If order.EntityID = entityId AndAlso order.sStatus = "Open" Then
                TransactionSupplyOrderData.qryMMSTransactionSupplyOrder_Receive(order.iTransaction_num, authorizedBy, applyDate.ApplyDate, receiveDate, CInt(supplyOrderAutoStatus), transaction)
            End If
        Next
    End Sub

    ''' <summary>Records the vendor's shipping confirmation (shipped quantities) on the order; with updateStatus it is marked shipped.</summary>
    Public Shared Sub ProcessShippingConfirmation(ByVal order As SimpleOrder, ByVal updateStatus As Boolean)
        TransactionSupplyOrderData.qryMMSTransactionSupplyOrder_ShippingConfirmation(order.Id, order.InvoiceNumber, updateStatus)
    End Sub

    Public Function GetById(ByVal transactionSupplyOrderId As Long) As Global.Brinofen.Ordering.BusinessObjects.Ordering.TransactionSupplyOrder Implements Global.Brinofen.Ordering.Services.Interfaces.ITransactionSupplyOrderService.GetById
        Dim order = GetSupplyOrder(transactionSupplyOrderId)
        Return If(order Is Nothing, Nothing, New Global.Brinofen.Ordering.BusinessObjects.Ordering.TransactionSupplyOrder(order))
    End Function

    ''' <summary>Ticket numbers of the store's orders in the range with lines still not received.</summary>
    Public Function CheckNonReceivedItemsExists(ByVal entityId As Long, ByVal range As DateTimeRange) As IEnumerable(Of String) Implements Global.Brinofen.Ordering.Services.Interfaces.ITransactionSupplyOrderService.CheckNonReceivedItemsExists
        Return ReadStrings(TransactionSupplyOrderData.qryMMSTransactionSupplyOrder_CheckNonReceivedItemsExists_Reader(entityId, range.Start, range.End))
    End Function

    ''' <summary>Ids of the store's received orders in the range that have no invoice number.</summary>
    Public Function CheckNonInvoicedOrdersExists(ByVal entityId As Long, ByVal range As DateTimeRange) As IEnumerable(Of String) Implements Global.Brinofen.Ordering.Services.Interfaces.ITransactionSupplyOrderService.CheckNonInvoicedOrdersExists
        Return ReadStrings(TransactionSupplyOrderData.qryMMSTransactionSupplyOrder_CheckNonInvoicedOrdersExists_Reader(entityId, range.Start, range.End))
    End Function

    Private Shared Function ReadStrings(ByVal reader As IDataReader) As List(Of String)
        Dim values As New List(Of String)
        Using reader
            While reader.Read()
                values.Add(Convert.ToString(reader(0)))
            End While
        End Using
        Return values
    End Function

    ''' <summary>Received, or received and then invoiced.</summary>
    Private Shared Function IsReceived(ByVal order As TransactionSupplyOrder) As Boolean
        Return order.sStatus = "Received" OrElse order.sStatus = "Invoiced"
    End Function

    Private Shared Function ToList(ByVal ds As DataSet) As TransactionSupplyOrderList
        Return New TransactionSupplyOrderList(ds.Tables(0))
    End Function

End Class
