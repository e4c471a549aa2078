Namespace Global.RENVATEC.Utilities

    ''' <summary>What the task server hands to a running task: its status line and its cancel flag.</summary>
    Public Interface ITaskController
        Sub SetStatusMsg(ByVal message As String)
        Function IsCancelled() As Boolean
    End Interface

End Namespace
