Namespace Interfaces
    Public Interface IWorkflowService
        ''' <summary>
        ''' The read returns an untyped DataSet, while insert and delete are Subs that return
        ''' nothing.
        ''' </summary>
        Function GetAutoStartPolls(taskId As Long) As DataSet
        Sub InsertAutoStartPolls(taskId As Long, autoStartPollTaskId As Long)
        Sub DeleteAutoStartPoll(workFlowAutoStartPollId As Long)
    End Interface
End Namespace
