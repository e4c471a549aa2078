Imports Brinofen.BusinessObjects

Namespace Interfaces
    ''' <summary>
    ''' Declares order reads: scheduled orders and scheduled deliveries for one day, and one simple
    ''' order by its supply-order transaction ID.
    ''' </summary>
    Public Interface IOrderService
        Function GetScheduledOrdersForDay(day As Date) As Brinofen.BusinessObjects.ScheduledOrderTrackerCollection
        Function GetScheduledDeliveriesForDay(day As Date) As ActionItemInstanceList
        Function GetSimpleOrder(transactionSupplyOrderID As Long) As SimpleOrder
    End Interface
End Namespace
