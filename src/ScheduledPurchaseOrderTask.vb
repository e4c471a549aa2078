' Places a scheduled supply order for a queued task and records the order as applied, unless the
' sales order template already reads "Processed". Validate and PerformAction both make this status
' check, so a template processed after queueing is not ordered again. GetTaskExecutionTime
' schedules the run at the action item's cutoff on the business day, converted from store time to
' server time.
Imports Brinofen.BusinessObjects

Public Class ScheduledPurchaseOrderTask
    Implements Interfaces.IEventDrivenTask

    Private Const Processed As String = "Processed"

    Private ReadOnly _orderService As Brinofen.Inventory.Services.Interfaces.IMxConnectOrderService
    
    Public Sub New(ByVal orderService As Brinofen.Inventory.Services.Interfaces.IMxConnectOrderService)
        _orderService = orderService
    End Sub

    Public Overrides Function ToString() As String
        Return Me.TaskName()
    End Function

    Public Sub PerformAction(ByVal queueTask As TaskQueueMessage, ByVal taskController As RENVATEC.Utilities.ITaskController) Implements Interfaces.IEventDrivenTask.PerformAction
        ' LongKey.Value throws InvalidOperationException when the task has no key.
        If Not AlreadyProcessed(queueTask.LongKey.Value) Then
            _orderService.CreateSupplyOrder(queueTask.EntityID, queueTask.LongKey.Value, False, "", "")
            ' The applied count is updated only after CreateSupplyOrder returns without throwing.
            _orderService.UpdateAppliedCount(queueTask.EntityID, queueTask.LongKey.Value)
        End If
    End Sub

    Public Function TaskName() As String Implements Interfaces.IEventDrivenTask.TaskName
        Return "Place Scheduled Purchase Order"
    End Function

    Public Function Validate(ByVal queueTask As TaskQueueMessage) As Boolean Implements Interfaces.IEventDrivenTask.Validate
        Dim processedAlready As Boolean = Me.AlreadyProcessed(queueTask.LongKey.Value)
        Return (Not processedAlready)
    End Function

    Public Function GetTaskExecutionTime(ByVal queueTask As TaskQueueMessage) As DateTime Implements Interfaces.IEventDrivenTask.GetTaskExecutionTime
        Dim orderItem = ActionItemService.GetInstanceBySalesOrderId(Convert.ToInt64(queueTask.LongKey))
        ' For example, a business day at midnight plus a cutoff of 630 minutes gives 10:30 store
        ' time, before conversion.
        Dim dt As DateTime = queueTask.BusinessDay.AddMinutes(orderItem.ActionItem.OrderCutoffMinutes)
        dt = EntityService.ConvertStoreTimeToServerTime(queueTask.EntityID, dt)
        Return dt
    End Function

    Private Function AlreadyProcessed(ByVal id As Int64) As Boolean

        ' Only this exact status string counts as processed; any other value, including Nothing,
        ' returns False.
        If TransactionSalesOrderService.GetTemplateStatus(id, Nothing) = Processed Then
            Return True
        End If

        Return False

    End Function

End Class
