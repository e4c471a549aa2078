' Turns the day's scheduled order trackers in Created status into sales orders, and writes an
' audit entry for each outcome. It loads the trackers for the server's date, sorts them, and reads
' a look-ahead in minutes from configuration. For each tracker it checks for cancellation, then
' gets the store's local time and the entity. A tracker is skipped with an audit entry when its
' cutoff is still too far ahead, or when the vendor already has a recent order, which is then
' linked to the action item. Imported orders are skipped. A sales order is created only for
' pending, unlinked action items dated before now.
Imports System.Runtime.CompilerServices
Imports Brinofen.BusinessObjects
Imports Brinofen.Common.Domain
Imports Brinofen.Common.Interfaces
Imports Brinofen.Inventory.Services.Interfaces
Imports Enumerable = System.Linq.Enumerable

Public Class ScheduledOrderCreationService

    ''' <summary>
    ''' Sales order creation goes through this injected service, while the day's trackers come from
    ''' OrderService.
    ''' </summary>
    Private ReadOnly _orderService As IMxConnectOrderService

    Public Sub New(ByVal orderService As IMxConnectOrderService)
        Me._orderService = orderService
    End Sub

    Public Sub CreateSalesOrdersFromSchedule(ByVal taskController As RENVATEC.Utilities.ITaskController)
        Dim orders As Brinofen.BusinessObjects.ScheduledOrderTrackerList
        Dim scheduleActions As Brinofen.BusinessObjects.ScheduledOrderTrackerList
        Dim supplyOrder As Brinofen.BusinessObjects.TransactionSupplyOrder
        Dim cutOffTime As Int16
        Dim entityTime As DateTime
        Dim currentTime As DateTime
        Dim recentCutoff As Int32
        Dim entity As Brinofen.BusinessObjects.Entity
        Dim orderId As Int64

        ' MX-2604 : Only pass current date as of now.

        currentTime = DateTime.Now
        ' Trackers are selected by the server's date, not by each store's local date.
        scheduleActions = OrderService.GetScheduledOrdersForDay(currentTime.Date)
        orders = scheduleActions.SortedList()

        ' Read with entity 0, so one look-ahead in minutes applies to every store; CShort throws
        ' if the configured value exceeds the Int16 range.
        cutOffTime = CShort(ConfigurationService.GetConfigurationInteger(ConfigurationEnum.AutoOrderCreatedIfPlacedInLast, 0))

        ' Only trackers in Created status are processed; all other statuses are ignored.
        For Each scheduledOrderTracker In From tracker In orders Where tracker.Status = Brinofen.BusinessObjects.ScheduledOrderTracker.ScheduledOrderTrackingStatus.Created
            ' MX-3278 handle task controller cancel request
            If taskController.IsCancelled Then
                ' Cancellation is checked before each tracker, so a tracker that has started
                ' processing always finishes.
                Return
            End If

            ' Store local time drives the cutoff and recent-order checks below, while order
            ' creation uses the server date.
            entityTime = EntityService.GetLocalEntityTime(scheduledOrderTracker.EntityID)
            entity = EntityService.GetEntityByEntityID(scheduledOrderTracker.EntityID, True)

            'MX-3556 Check if the cutoff for this ScheduleOrder ActionItem is still too far in the future. If so, do nothing.
            If scheduledOrderTracker.OrderItemInstance.ActionItemDate.Date = entityTime.Date _
                AndAlso scheduledOrderTracker.OrderCutoffMinutes > entityTime.TimeOfDay.TotalMinutes + cutOffTime Then

                ' Reached when the item is for the store's current date and its cutoff is more
                ' than cutOffTime minutes after the current minute of the day. With a cutoff of
                ' 720, store time 09:00 (540) and a look-ahead of 120, 720 > 660 and the tracker
                ' is skipped; at 10:30, 630 + 120 = 750 and it proceeds.
                Dim eventCode = AuditItem.AuditEvent.ScheduledOrderNotCreated
                Dim description As String = String.Format("Scheduled order received but not created - cutoff time is still too far in the future. EntityID: {0}, ActionItemDate: {1}, OrderCutoff (mins): {2}, Current Store Time: {3} LookForward (mins): {4}, ActionItemInstanceID: {5}", scheduledOrderTracker.EntityID, scheduledOrderTracker.OrderItemInstance.ActionItemDate.Date, scheduledOrderTracker.OrderCutoffMinutes, entityTime, cutOffTime, scheduledOrderTracker.OrderItemInstance.ActionItemInstanceID)
                Dim auditEntry = AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Task, eventCode, RENVATEC.Utilities.EnumUtils(Of AuditItem.AuditEvent).GetDescription(eventCode), description, transaction:=Nothing)
                ' Each audit entry in this loop is stamped with the entity id, name and store
                ' local time; Convert.ToInt32 throws if the id exceeds Int32.
                auditEntry.EventEntityID = Convert.ToInt32(scheduledOrderTracker.EntityID)
                auditEntry.EventEntity = entity.Entity
                auditEntry.EventEntityLocalDateTime = entityTime

                AuditService.Audit(New AuditableItem(auditEntry, Nothing), False, Nothing)

                Continue For
            End If

            ' Added the check for the vendor as they are inserting vendor specific messages
            recentCutoff = ConfigurationService.GetConfigurationInteger(ConfigurationEnum.NoAutoOrderIfAlreadyPlacedForSamePO, scheduledOrderTracker.EntityID)
            ' A per-entity threshold in hours; zero or below turns off the recent-order check.
            If (recentCutoff > 0) Then
                Dim previousOrders As Brinofen.BusinessObjects.TransactionSupplyOrderList
                ' Orders entered from recentCutoff hours before the store's current time up to
                ' that time.
                previousOrders = TransactionSupplyOrderService.ListForMobile(scheduledOrderTracker.EntityID, entityTime.AddHours(-recentCutoff), entityTime)
                ' Picks the newest order for the tracker's vendor code whose status is Placed,
                ' Sent or Submitted.
                supplyOrder = previousOrders.OrderByDescending(Function(x) x.iEntry_dt).FirstOrDefault(Function(x) x.sVendor_cd = scheduledOrderTracker.VendorID AndAlso (x.iStatus_typ = Brinofen.BusinessObjects.TransactionSupplyOrder.SupplyOrderStatus.Placed OrElse x.iStatus_typ = Brinofen.BusinessObjects.TransactionSupplyOrder.SupplyOrderStatus.Sent OrElse x.iStatus_typ = Brinofen.BusinessObjects.TransactionSupplyOrder.SupplyOrderStatus.Submitted))
                If supplyOrder <> Nothing Then
                    ' The existing order's sales order id is attached to the action item instance
                    ' in place of a new order.
                    ActionItemService.UpdateActionItemSupplyOrder(supplyOrder.TransactionSalesOrderID, scheduledOrderTracker.OrderItemInstance)

                    Dim eventCode = AuditItem.AuditEvent.ScheduledOrderNotCreated
                    Dim description As String = String.Format("Scheduled order received but not created - recent order already placed for this vendor ({0}.) Most recent order Creation Date: {1}, Current Store Time: {2}, Threshold (hrs): {3}, ActionItemInstanceID: {4}: This Action Item Instance status is changing to Placed and Assigning Supply Order Id as: {5}", supplyOrder.sVendor_nm, supplyOrder.iEntry_dt, entityTime, recentCutoff, scheduledOrderTracker.OrderItemInstance.ActionItemInstanceID, supplyOrder.iTransaction_num)
                    Dim auditEntry = AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Task, eventCode, RENVATEC.Utilities.EnumUtils(Of AuditItem.AuditEvent).GetDescription(eventCode), description, transaction:=Nothing)
                    auditEntry.EventEntityID = Convert.ToInt32(scheduledOrderTracker.EntityID)
                    auditEntry.EventEntity = entity.Entity
                    auditEntry.EventEntityLocalDateTime = entityTime

                    AuditService.Audit(New AuditableItem(auditEntry, Nothing), False, Nothing)

                    Continue For
                End If

            End If

            ' mx-10044 don't auto-create if there's a negative cutoff (imported order)
            If scheduledOrderTracker.OrderItemInstance.Title.StartsWith("Imported Order") Then
                ' Titles starting with "Imported Order" are never auto-created.
                Continue For
            End If

            ' MX-2604 : Make sure that only those orders should be created whose action item instance date
            'is less than current date.
            If scheduledOrderTracker.OrderItemInstance.ActionItemDate.Date < currentTime Then
                ' MX-2819
                If scheduledOrderTracker.OrderCutoffMinutes <> Int16.MinValue AndAlso _
                    scheduledOrderTracker.OrderItemInstance.TransactionSalesOrderID = Long.MinValue AndAlso _
                    scheduledOrderTracker.OrderItemInstance.Status = Brinofen.BusinessObjects.ActionItemInstance.StatusType.Pending Then

                    ' Reached when the item's date at midnight is before the full current time,
                    ' which lets today's items through and holds back future ones; the cutoff must
                    ' be set (not Int16.MinValue), no sales order may be linked (Long.MinValue),
                    ' and the status must be Pending.
                    Dim actionItemInstance = scheduledOrderTracker.OrderItemInstance
                    ' The order is created for the server's current date and the instance's own
                    ' entity, action item and instance ids.
                    orderId = _orderService.CreateSalesOrderFromOrderActionItem(actionItemInstance.EntityID, currentTime.Date, actionItemInstance.ActionItemID, actionItemInstance.ActionItemInstanceID)
                    Dim eventCode = AuditItem.AuditEvent.SalesOrderCreated
                    Dim description As String = String.Format("Sales Order created from Schedule. SalesOrderId: {0}, EntityID: {1}, ActionItemID: {2}, ActionItemInstanceID: {3}", orderId, scheduledOrderTracker.OrderItemInstance.EntityID, scheduledOrderTracker.OrderItemInstance.ActionItemID, scheduledOrderTracker.OrderItemInstance.ActionItemInstanceID)
                    Dim auditEntry = AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Task, eventCode, RENVATEC.Utilities.EnumUtils(Of AuditItem.AuditEvent).GetDescription(eventCode), description, transaction:=Nothing)
                    auditEntry.EventEntityID = Convert.ToInt32(scheduledOrderTracker.EntityID)
                    auditEntry.EventEntity = entity.Entity
                    auditEntry.EventEntityLocalDateTime = entityTime
                    AuditService.Audit(New AuditableItem(auditEntry, Nothing), False, Nothing)
                End If

            End If


        Next
    End Sub
End Class
