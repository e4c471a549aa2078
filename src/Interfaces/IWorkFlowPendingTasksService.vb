Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Core.BusinessObjects

Namespace Interfaces
    Public Interface IWorkFlowPendingTasksService
        ''' <summary>
        ''' Answers with one Boolean for the given instance, store, trading day and task status.
        ''' </summary>
        Function CheckPendingTask(instanceID As Long, storeEntityId As Long, tradingDay As DateTime, taskStatusID As Long) As Boolean
        ''' <summary>
        ''' Takes the same inputs as CheckPendingTask but returns a Dictionary with Long keys and
        ''' Integer values instead of a Boolean.
        ''' </summary>
        Function CheckPendingTaskAndReturnStatus(instanceID As Long, storeEntityId As Long, tradingDay As DateTime, taskStatusID As Long) As Dictionary(Of Long, Integer)
        Function CheckPendingTasks(instanceID As Long, storeEntityId As Long, tradingDay As DateTime) As Dictionary(Of Long, Integer)
        ''' <summary>
        ''' The caller supplies the task list itself; the result has the same Dictionary shape as
        ''' CheckPendingTasks.
        ''' </summary>
        Function PerformPendingTasksCheckOnTaskList(tasks As IList(Of WorkFlowPendingTask), instanceID As Long, storeEntityId As Long, tradingDay As DateTime) As Dictionary(Of Long, Integer)
        Function SetTaskToEnd(workFlowStatusID As Long, tradingDay As DateTime) As IList(Of WorkFlowPendingTask)
        ''' <summary>
        ''' Takes the confirmation query as text, with a store date and entity, and returns an
        ''' Integer.
        ''' </summary>
        Function RunTaskCheck(confirmationQuery As String, storeDate As DateTime, storeEntityId As Long) As Integer
    End Interface
End Namespace
