Imports Brinofen.Services.Interfaces
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Services.BaseSystem.Queues
Imports Brinofen.MessageQueuing.Interfaces
Imports RENVATEC.Utilities

Namespace Interfaces.ClientSpecific.QUAREBEX
    Public Interface IDayOpenDayCloseMessageService
        Sub SendMessages(taskController As RENVATEC.Utilities.ITaskController)
    End Interface
End Namespace
