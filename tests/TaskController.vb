''' <summary>The task server's controller, which the tests hand the tasks and messages they run: never cancels.</summary>
Public Class TaskController
    Implements MMS.Utilities.ITaskController

    Public Sub SetStatusMsg(ByVal message As String) Implements RENVATEC.Utilities.ITaskController.SetStatusMsg
    End Sub

    Public Function IsCancelled() As Boolean Implements RENVATEC.Utilities.ITaskController.IsCancelled
        Return False
    End Function

End Class
