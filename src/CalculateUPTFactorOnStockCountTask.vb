' Recalculates an entity's UPT quantity from its daily stock balance once the stock count
' identified by LongKey has been applied. Validate accepts the task only when IntegerKey is one of
' the entity's configured UPT stock holding position ids. The execution time is the current time
' plus a delay from the task's ServiceMethodTask record, which a matching "UPTQtyDelay" app
' setting overrides.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Utilities
Imports RENVATEC.Utilities
Imports Brinofen.Services.Interfaces

Public Class CalculateUPTFactorOnStockCountTask
    Implements IEventDrivenTask

    Public Overrides Function ToString() As String
        Return TaskName()
    End Function
    Public Sub PerformAction(queueTask As TaskQueueMessage, taskController As RENVATEC.Utilities.ITaskController) Implements IEventDrivenTask.PerformAction
        EntityItemService.CalculateAndUpdateUPTQuantityFromDailyStockBalanceOnStockCountApplied(queueTask.EntityID, queueTask.LongKey.Value)
    End Sub

    Public Function TaskName() As String Implements IEventDrivenTask.TaskName
        Return "Calculate UPT Factor"
    End Function

    Public Function Validate(queueTask As TaskQueueMessage) As Boolean Implements IEventDrivenTask.Validate

        Dim isValid As Boolean = True

        ' This returns False even when the configured list is empty, so no calculation is queued
        ' for that entity.
        If Not ConfigurationService.GetConfigurationMulti(ConfigurationEnum.UPTStockHoldingPositionIds, queueTask.EntityID).Contains(queueTask.IntegerKey.Value) Then
            isValid = False
        End If

        Return isValid
    End Function

    Public Function GetTaskExecutionTime(queueTask As TaskQueueMessage) As DateTime Implements IEventDrivenTask.GetTaskExecutionTime

        Dim scheduleTime As DateTime = DateTime.Now
        ' Both delays start from this same instant, so the app setting replaces the task delay
        ' instead of adding to it. A task delay of 60 and a setting of 300 give now+300, not
        ' now+360.
        Dim originalScheduleTime As DateTime = scheduleTime
        Dim ServiceMethodTask As ServiceMethodTask = EventTaskQueueService.GetEventDrivenServiceMethodTaskById(queueTask.TaskNameID, Nothing)
        If Not IsNothing(ServiceMethodTask) Then
            scheduleTime = originalScheduleTime.AddSeconds(ServiceMethodTask.DelaySeconds)
        End If

        Dim appSetting As AppSettings = AppSettingsService.GetAppSettingsBySettingName("UPTQtyDelay").Where(Function(x) x.SettingKey = queueTask.StringKey).FirstOrDefault

        If appSetting IsNot Nothing AndAlso Not String.IsNullOrEmpty(appSetting.SettingValue) Then
            ' SettingValue is a string that is implicitly converted to a number here, so a
            ' non-numeric value throws InvalidCastException.
            scheduleTime = originalScheduleTime.AddSeconds(appSetting.SettingValue)
        End If

        Return scheduleTime
    End Function

End Class
