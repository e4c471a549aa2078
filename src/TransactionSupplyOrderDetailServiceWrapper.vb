' Exposes the shared supply-order detail methods of TransactionSupplyOrderDetailService through
' the ITransactionSupplyOrderDetailService interface, so a caller holding only an interface
' reference can reach them. Each method forwards its arguments unchanged and returns the static
' method's result. The class keeps no state, and the calls may come in any order.
Imports Brinofen.Services.Interfaces.Inventory
Imports StructureMap
Imports Brinofen.Ordering.BusinessObjects
Imports System.Data.SqlClient
Imports Brinofen.Services.Interfaces.Inventory.InventoryItems
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.BusinessObjects

''' <summary>
''' The instance has no fields, so one instance can serve any number of callers.
''' </summary>
Public Class TransactionSupplyOrderDetailServiceWrapper
    Implements Brinofen.Services.Interfaces.ITransactionSupplyOrderDetailService

    Public Function Delete(ByVal id As Long) As Integer Implements Brinofen.Services.Interfaces.ITransactionSupplyOrderDetailService.Delete
        Return TransactionSupplyOrderDetailService.Delete(id)
    End Function

    ''' <summary>
    ''' The optional transaction, Nothing by default, is passed through unchanged to the static
    ''' lookup.
    ''' </summary>
    Public Function GetBySupplyOrderIdAndItem(ByVal transactionSupplyOrderId As Long, ByVal itemId As Long, ByVal itemCode As String, Optional ByVal transaction As SqlTransaction = Nothing) As Long Implements Brinofen.Services.Interfaces.ITransactionSupplyOrderDetailService.GetBySupplyOrderIdAndItem
        Return TransactionSupplyOrderDetailService.GetBySupplyOrderIDAndItem(transactionSupplyOrderId, itemId, itemCode, transaction)
    End Function

    Public Function List(ByVal tX_num As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Brinofen.BusinessObjects.TransactionSupplyOrderDetailList Implements Brinofen.Services.Interfaces.ITransactionSupplyOrderDetailService.List
        Return TransactionSupplyOrderDetailService.List(tX_num, transaction)
    End Function

    Public Function ListByOrderID(ByVal orderID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Brinofen.BusinessObjects.TransactionSupplyOrderDetailList Implements Brinofen.Services.Interfaces.ITransactionSupplyOrderDetailService.ListByOrderID
        Return TransactionSupplyOrderDetailService.ListByOrderID(orderID, transaction)
    End Function

    ''' <summary>
    ''' The returned Integer is whatever the static InsertGeneric returns, and requiredDate travels
    ''' with the detail row.
    ''' </summary>
    Public Function InsertGeneric(ByVal supplyOrderDetail As Brinofen.BusinessObjects.TransactionSupplyOrderDetail, ByVal requiredDate As Date, Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As Integer Implements Brinofen.Services.Interfaces.ITransactionSupplyOrderDetailService.InsertGeneric
        Return TransactionSupplyOrderDetailService.InsertGeneric(supplyOrderDetail, requiredDate, transaction)
    End Function

    ''' <summary>
    ''' The interface name ListBySupplyOrderId maps onto the static ListByTX_Num, with the supply
    ''' order id as its first argument. When the caller omits the optional sort and filter
    ''' arguments, they pass on as False, 0 and 0.
    ''' </summary>
    Public Function ListBySupplyOrderId(ByVal supplyOrderId As Long, ByVal sortField As String, ByVal sortDirection As Brinofen.BusinessObjects.SortDirection, Optional ByVal sortByDescriptionAlpha As Boolean = False, Optional ByVal entityId As Long = 0, Optional ByVal vendorId As Long = 0) As DataSet Implements Brinofen.Services.Interfaces.ITransactionSupplyOrderDetailService.ListBySupplyOrderId
        Return TransactionSupplyOrderDetailService.ListByTX_Num(supplyOrderId, sortField, sortDirection, sortByDescriptionAlpha, entityId, vendorId)
    End Function
End Class
