Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects

''' <summary>
''' Implements IOrderService by forwarding every call to the shared OrderService members. It
''' adds no logic, caching or error handling, so exceptions reach the caller exactly as
''' OrderService raises them.
''' </summary>
Public Class OrderServiceWrapper
    Implements IOrderService

    Public Function GetScheduledOrdersForDay(ByVal day As Date) As Brinofen.BusinessObjects.ScheduledOrderTrackerCollection Implements IOrderService.GetScheduledOrdersForDay
        Return OrderService.GetScheduledOrdersForDay(day)
    End Function

    ''' <summary>
    ''' Get a list of purchase orders in the RENVATECTransactionSupplyOrder table that are scheduled for delivery on the given date.
    ''' The delivery date is captured in a workflow task written to the RENVATECActionItemInstance table.
    ''' </summary>
    ''' <remarks>
    ''' RequestStatusID,
    ''' ClerkETLLoadID
    ''' </remarks>
    Public Function GetScheduledDeliveriesForDay(ByVal day As Date) As ActionItemInstanceList Implements IOrderService.GetScheduledDeliveriesForDay
        ' The parameter is a Date, so any time-of-day part is passed through unchanged.
        Return OrderService.GetScheduledDeliveriesForDay(day)
    End Function

    ''' <summary>
    ''' Get a simple order by its ID. The simple order represents the RENVATECTransactionSupplyOrder table.
    ''' </summary>
    Public Function GetSimpleOrder(ByVal transactionSupplyOrderID As Long) As SimpleOrder Implements IOrderService.GetSimpleOrder
        Return OrderService.GetSimpleOrder(transactionSupplyOrderID)
    End Function
End Class
