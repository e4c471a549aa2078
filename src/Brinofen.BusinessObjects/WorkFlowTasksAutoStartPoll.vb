Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A workflow task template's link to a poll task that it starts automatically.</summary>
    Public Class WorkFlowTasksAutoStartPoll

        Public Property Id As Long
        Public Property TaskId As Long
        Public Property AutoStartPollTaskId As Long
        Public Property AutoStartTaskName As String

    End Class

End Namespace
