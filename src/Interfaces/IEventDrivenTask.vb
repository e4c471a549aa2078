Imports Brinofen.BusinessObjects
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.Services.Interfaces
Imports RENVATEC.Utilities
Imports Brinofen.Ordering.BusinessObjects
Imports Brinofen.Ordering.BusinessObjects.Ordering
Imports Brinofen.Ordering.Services.Interfaces

Namespace Interfaces
    Public Interface IEventDrivenTask
        ''' <summary>
        ''' Each member but TaskName takes the TaskQueueMessage: Validate returns a Boolean,
        ''' GetTaskExecutionTime a DateTime, and PerformAction also gets an ITaskController;
        ''' TaskName is a method, not a property.
        ''' </summary>
        Sub PerformAction(queueTask As TaskQueueMessage, taskController As RENVATEC.Utilities.ITaskController)
        Function TaskName() As String
        Function Validate(queueTask As TaskQueueMessage) As Boolean
        Function GetTaskExecutionTime(queueTask As TaskQueueMessage) As DateTime
    End Interface
End Namespace
