Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Common.Attributes
Imports Brinofen.BusinessObjects.Loyalty
Imports Brinofen.Common.Interfaces.Exports
Imports Brinofen.Services.Common
Imports Brinofen.Data.Interfaces
Imports Brinofen.Data.Core.Interfaces
Imports Brinofen.Services.Loyalty.Interfaces
Imports Brinofen.Common
Imports Brinofen.Core.BusinessObjects
Imports Brinofen.Configuration
Imports RENVATEC.Utilities

Namespace Interfaces
    Public Interface IWorkflowService
        Function GetAutoStartPolls(taskId As Long) As DataSet
        Sub InsertAutoStartPolls(taskId As Long, autoStartPollTaskId As Long)
        Sub DeleteAutoStartPoll(workFlowAutoStartPollId As Long)
    End Interface
End Namespace
