Imports Brinofen.BusinessObjects
Imports Brinofen.Common.Utils
Imports Brinofen.Ordering.BusinessObjects
Imports Brinofen.Ordering.BusinessObjects.Ordering

Namespace Global.Brinofen.Ordering.Services.Interfaces
    Public Interface ITransactionSupplyOrderService
        ''' <summary>
        ''' Returns the Ordering subclass, with its Status enum, rather than the base
        ''' TransactionSupplyOrder.
        ''' </summary>
        Function GetById(transactionSupplyOrderId As Long) As Global.Brinofen.Ordering.BusinessObjects.Ordering.TransactionSupplyOrder
        ''' <summary>
        ''' Both checks take one entity ID and a DateTimeRange and return a sequence of strings.
        ''' </summary>
        Function CheckNonReceivedItemsExists(entityId As Long, range As DateTimeRange) As IEnumerable(Of String)
        Function CheckNonInvoicedOrdersExists(entityId As Long, range As DateTimeRange) As IEnumerable(Of String)
    End Interface
End Namespace
