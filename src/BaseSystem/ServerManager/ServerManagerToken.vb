' Claims or releases a per-machine, per-instance server-manager token through stored data queries,
' keyed on the local machine name. When claiming returns a senior server name, the queue-manager
' rows for that server and instance number are deleted. Every exception is sent to the "Service
' Policy" handler and turned into False.
Imports Brinofen.Data.BaseSystem.ServerManager
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Namespace BaseSystem.ServerManager
Public Class ServerManagerToken

    Public Shared Function GetToken(ByVal startingUp As Boolean, ByVal instanceNo As Short, ByRef tokenHolder As String) As Boolean
        Try
            Dim readToken As Boolean = False
            Dim seniorServerName As String = Nothing
            ServerManagerTokenData.qryMMSServerManager_GetToken(Environment.MachineName, startingUp, instanceNo, tokenHolder, readToken, seniorServerName, Nothing, 0, False)
            ' Clean-up runs only when a non-empty senior server name comes back.
            If Not String.IsNullOrEmpty(seniorServerName) Then
                Brinofen.Data.BaseSystem.Queues.QueueManagerData.qryMMSQueueManager_DeleteByServerInstance(seniorServerName, instanceNo, Nothing, 0, False)
            End If
            Return readToken
        Catch ex As Exception
            ExceptionPolicy.HandleException(ex, "Service Policy")
            ' A failure returns False, the same value as not getting the token.
            Return False
        End Try
    End Function

    Public Shared Function RelinquishToken(ByVal shuttingDown As Boolean, ByVal instanceNo As Short) As Boolean
        Try
            ServerManagerTokenData.qryMMSServerManager_RelinquishToken(Environment.MachineName, shuttingDown, instanceNo, Nothing, 0, False)
            ' True only means the query did not throw.
            Return True
        Catch ex As Exception
            ExceptionPolicy.HandleException(ex, "Service Policy")
            Return False
        End Try
    End Function

End Class
End Namespace
