Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Common.Attributes
Imports Brinofen.BusinessObjects.Loyalty
Imports Brinofen.Core.BusinessObjects

Namespace Global.Brinofen.Data.Core.Interfaces

    Public Interface IWorkFlowTasksAutoStartPollRepository
        ''' <summary>
        ''' Deletes one poll link by its own id rather than by a task id.
        ''' </summary>
        Sub DeleteWorkFlowTasksAutoStartPoll(ByVal workFlowAutoStartPollId As Long)
        Function GetAutoStartPolls(ByVal taskId As Long) As IList(Of WorkFlowTasksAutoStartPoll)
        ''' <summary>
        ''' Links taskId to autoStartPollTaskId; as a Sub it reports no new id or row count back to
        ''' the caller.
        ''' </summary>
        Sub InsertWorkFlowTasksAutoStartPoll(ByVal taskId As Long, ByVal autoStartPollTaskId As Long)
    End Interface

End Namespace
