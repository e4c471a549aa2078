Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>Order classes, scheduled orders and deliveries of a day, and simple order headers.</summary>
Public Class OrderService

    Public Shared Function GetOrderClassByOrderClass(ByVal orderClass As String) As OrderClass
        Using reader As IDataReader = OrderData.qryMMSOrderClass_GetByOrderClass_Reader(orderClass)
            Return If(reader.Read(), New OrderClass(reader), Nothing)
        End Using
    End Function

    ''' <summary>
    ''' The trackers of the orders scheduled (by their workflow tasks) to be placed on the day, each
    ''' with its order action item instance and item; a ScheduledOrderTrackerList, which callers sort.
    ''' </summary>
    Public Shared Function GetScheduledOrdersForDay(ByVal day As Date) As ScheduledOrderTrackerCollection
        Dim trackers As New ScheduledOrderTrackerList
        Using reader As IDataReader = OrderData.qryMMSScheduledOrderTracker_ListForDay_Reader(day.Date)
            While reader.Read()
                Dim instance As New ActionItemInstance(reader, True)
                trackers.Add(New ScheduledOrderTracker With {.EntityID = instance.EntityID, .VendorID = instance.ActionItem.VendorID,
                    .OrderCutoffMinutes = If(IsDBNull(reader("OrderCutoffMinutes")), Short.MinValue, CShort(reader("OrderCutoffMinutes"))), .Status = CInt(reader("TrackerStatus")), .OrderItemInstance = instance})
            End While
        End Using
        Return trackers
    End Function

    ''' <summary>The delivery tasks (RENVATECActionItemInstance) that fall on the day.</summary>
    Public Shared Function GetScheduledDeliveriesForDay(ByVal day As Date) As ActionItemInstanceList
        Using reader As IDataReader = OrderData.qryRENVATECActionItemInstance_ListDeliveriesForDay_Reader(day.Date)
            Return Data.RepositoryMapper.ReadList(Of ActionItemInstanceList)(reader)
        End Using
    End Function

    ''' <summary>The RENVATECTransactionSupplyOrder row as a simple order, or Nothing.</summary>
    Public Shared Function GetSimpleOrder(ByVal transactionSupplyOrderId As Long) As SimpleOrder
        Using reader As IDataReader = OrderData.qryRENVATECTransactionSupplyOrder_GetSimpleOrder_Reader(transactionSupplyOrderId)
            Return Data.RepositoryMapper.ReadObject(Of SimpleOrder)(reader)
        End Using
    End Function

End Class
