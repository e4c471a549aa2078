Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Common.Attributes
Imports Brinofen.BusinessObjects.Loyalty
Imports Brinofen.Core.BusinessObjects
Imports Brinofen.Data.Core.Interfaces

Namespace Global.Brinofen.Data.Core

    Partial Public Class WorkFlowTasksAutoStartPollRepository
        Implements IWorkFlowTasksAutoStartPollRepository

        ''' <summary>
        ''' Manages WorkFlowTasksAutoStartPoll rows for a task. One insert pairs a taskId with an
        ''' autoStartPollTaskId, a read lists the rows for a taskId, and a delete removes one row by
        ''' its own id. Insert and delete are Subs that discard the result of ExecuteNonQuery, so a
        ''' caller cannot tell from them whether any row changed.
        ''' </summary>
        Public Sub DeleteWorkFlowTasksAutoStartPoll(ByVal workFlowAutoStartPollId As Long) Implements IWorkFlowTasksAutoStartPollRepository.DeleteWorkFlowTasksAutoStartPoll
            DataUtility.ExecuteNonQuery("WorkFlowTasksAutoStartPoll_DeleteWorkFlowTasksAutoStartPoll", RepositoryMapper.Parameters("workFlowAutoStartPollId", workFlowAutoStartPollId))
        End Sub

        Public Function GetAutoStartPolls(ByVal taskId As Long) As IList(Of WorkFlowTasksAutoStartPoll) Implements IWorkFlowTasksAutoStartPollRepository.GetAutoStartPolls
            Using reader As IDataReader = DataUtility.ExecuteReader("WorkFlowTasksAutoStartPoll_GetAutoStartPolls", RepositoryMapper.Parameters("taskId", taskId))
                ' ReadList fills a List(Of T) that is returned through the IList interface, and
                ' the list is complete before the Using block disposes the reader.
                Return RepositoryMapper.ReadList(Of List(Of WorkFlowTasksAutoStartPoll))(reader)
            End Using
        End Function

        Public Sub InsertWorkFlowTasksAutoStartPoll(ByVal taskId As Long, ByVal autoStartPollTaskId As Long) Implements IWorkFlowTasksAutoStartPollRepository.InsertWorkFlowTasksAutoStartPoll
            DataUtility.ExecuteNonQuery("WorkFlowTasksAutoStartPoll_InsertWorkFlowTasksAutoStartPoll", RepositoryMapper.Parameters("taskId,autoStartPollTaskId", taskId, autoStartPollTaskId))
        End Sub
    End Class

End Namespace
