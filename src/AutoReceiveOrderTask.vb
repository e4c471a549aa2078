' Automatically receives a queued supply order identified by the message's LongKey.
' GetTaskExecutionTime sets the run time to the order's required time plus the vendor-entity's
' delay, counted in store-local time and then converted to server time. Validate rejects the task
' unless the order's status from the legacy lookup is "Open". PerformAction repeats that check,
' returns early for orders in the Receive, Closed or Cancelled status, and otherwise hands the
' order's sales order to the legacy service's AutoReceive. The newer supply order service is used
' only for reads by id; the legacy service performs the receive.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Utilities
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.Services.Interfaces
Imports RENVATEC.Utilities
Imports Brinofen.Ordering.BusinessObjects
Imports Brinofen.Ordering.BusinessObjects.Ordering
Imports Brinofen.Ordering.Services.Interfaces
Imports Brinofen.Services.Interfaces

Public Class AutoReceiveOrderTask
    Implements IEventDrivenTask

    Private Const Processed As String = "Processed"
    Private ReadOnly _orderService As IMxConnectOrderService
    Private ReadOnly _entityService As IEntityService
    ''' <summary>
    ''' Two services share the interface name ITransactionSupplyOrderService but come from different
    ''' namespaces, so the qualifiers on this field and the next keep them apart.
    ''' </summary>
    Private ReadOnly _legacyTransactionSupplyOrderService As Interfaces.ITransactionSupplyOrderService
    Private ReadOnly _transactionSupplyOrderService As Ordering.Services.Interfaces.ITransactionSupplyOrderService

    Public Sub New(orderService As IMxConnectOrderService, transactionSupplyOrderService As Ordering.Services.Interfaces.ITransactionSupplyOrderService, entityService As IEntityService, legacyTransactionSupplyOrderService As Interfaces.ITransactionSupplyOrderService)

        _orderService = orderService
        _transactionSupplyOrderService = transactionSupplyOrderService
        _entityService = entityService
        _legacyTransactionSupplyOrderService = legacyTransactionSupplyOrderService

    End Sub

    Public Overrides Function ToString() As String
        Return TaskName()
    End Function

    Public Sub PerformAction(queueTask As TaskQueueMessage, taskController As RENVATEC.Utilities.ITaskController) Implements IEventDrivenTask.PerformAction

        ' Repeats the Validate check when the task runs, so an order that is no longer "Open" by
        ' then is left alone.
        If AlreadyProcessed(queueTask.LongKey.Value) Then
            Return
        End If

        ' The store-local time is used both as the apply date and as the receive time passed to
        ' AutoReceive.
        Dim storeTime As DateTime = _entityService.GetLocalEntityTime(queueTask.EntityID)

        Dim s As Ordering.BusinessObjects.Ordering.TransactionSupplyOrder = _transactionSupplyOrderService.GetById(queueTask.LongKey.Value)

        ' These checks read the newer order object, so these three statuses still cause an early
        ' return even after the legacy status check has passed.
        If s.Status = SupplyOrderStatus.Receive Then
            Return
        End If

        If s.Status = SupplyOrderStatus.Closed Then
            Return
        End If

        If s.Status = SupplyOrderStatus.Cancelled Then
            Return
        End If

        ' The sales order id is passed, not the supply order id, and the receive is tagged with
        ' "AUTO-RECEIVED" and an AUTOMATIC auto-status.
        _legacyTransactionSupplyOrderService.AutoReceive(s.SalesOrder.Id, queueTask.EntityID, New ApplyDateHolder(storeTime), "AUTO-RECEIVED", storeTime, SupplyOrderAutoStatus.AUTOMATIC)

    End Sub

    Public Function TaskName() As String Implements IEventDrivenTask.TaskName
        Return "Auto Receive Order Task"
    End Function

    Public Function Validate(queueTask As TaskQueueMessage) As Boolean Implements IEventDrivenTask.Validate
        If AlreadyProcessed(queueTask.LongKey.Value) Then
            Return False
        End If

        Return True
    End Function

    Public Function GetTaskExecutionTime(queueTask As TaskQueueMessage) As DateTime Implements IEventDrivenTask.GetTaskExecutionTime

        Dim order As Ordering.BusinessObjects.Ordering.TransactionSupplyOrder = _transactionSupplyOrderService.GetById(queueTask.LongKey.Value)

        ' With a required time of 09:00 and a delay of 30 minutes, the store time is 09:30 before
        ' conversion. Reading .Value throws if the order has no required time.
        Dim scheduleTime As DateTime = order.iRequired_dt.Value.AddMinutes(GetAutoReceiveDelayMinutes(queueTask))
        scheduleTime = EntityService.ConvertStoreTimeToServerTime(queueTask.EntityID, scheduleTime)
        Return scheduleTime

    End Function

    Private Function AlreadyProcessed(id As Long) As Boolean

        ' Any status other than exactly "Open" counts as processed.
        Dim status As String = TransactionSupplyOrderService.GetSupplyOrder(id, Nothing).sStatus
        Return (status <> "Open")

    End Function

    Private Function GetAutoReceiveDelayMinutes(queueTask As TaskQueueMessage) As Short

        Dim vendorEntity As VendorEntity = VendorEntityService.GetVendorEntityByVendorIdEntityId(queueTask.VendorID.Value, queueTask.EntityID, Nothing)

        ' IIf evaluates both branches and returns Object, which is narrowed to Short on return. A
        ' missing delay yields 0, so the task runs at the required time.
        Return IIf(vendorEntity.AutoReceiveDelayMinutes.HasValue, vendorEntity.AutoReceiveDelayMinutes.Value, 0)

    End Function

End Class
