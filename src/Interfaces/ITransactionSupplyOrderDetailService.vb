Imports Brinofen.Services.Interfaces.Inventory
Imports Brinofen.Ordering.BusinessObjects
Imports System.Data.SqlClient
Imports Brinofen.Services.Interfaces.Inventory.InventoryItems
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.BusinessObjects

Namespace Interfaces
    ''' <summary>
    ''' Declares supply-order detail access: deleting a line, resolving a Long from an order and
    ''' item ID and code, listing lines by transaction number or order ID, inserting a line with a
    ''' required date, and a sorted DataSet listing. Three of the four reads and the insert accept
    ''' an optional SqlTransaction so they can join a caller's open transaction.
    ''' </summary>
    Public Interface ITransactionSupplyOrderDetailService
        Function Delete(id As Long) As Integer
        Function GetBySupplyOrderIdAndItem(transactionSupplyOrderId As Long, itemId As Long, itemCode As String, Optional transaction As SqlTransaction = Nothing) As Long
        Function List(tX_num As Long, Optional transaction As SqlTransaction = Nothing) As Brinofen.BusinessObjects.TransactionSupplyOrderDetailList
        Function ListByOrderID(orderID As Long, Optional transaction As SqlTransaction = Nothing) As Brinofen.BusinessObjects.TransactionSupplyOrderDetailList
        Function InsertGeneric(supplyOrderDetail As Brinofen.BusinessObjects.TransactionSupplyOrderDetail, requiredDate As Date, Optional transaction As System.Data.SqlClient.SqlTransaction = Nothing) As Integer
        ''' <summary>
        ''' entityId and vendorId default to 0, and sortByDescriptionAlpha defaults to False. The
        ''' result is an untyped DataSet, not a detail list, and this read has no transaction
        ''' argument.
        ''' </summary>
        Function ListBySupplyOrderId(supplyOrderId As Long, sortField As String, sortDirection As Brinofen.BusinessObjects.SortDirection, Optional sortByDescriptionAlpha As Boolean = False, Optional entityId As Long = 0, Optional vendorId As Long = 0) As DataSet
    End Interface
End Namespace
