' Wraps the queue-manager data calls that take and release a queue token, and routes any exception
' through the "Service Policy" handling policy.
Imports Brinofen.Data.BaseSystem.Queues

Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Namespace BaseSystem.Queues
    Public Class QueueManagerService

        Public Shared Function GetToken(ByVal queuename As String, ByVal queueserver As String, ByVal instanceNo As Short) As Boolean
            Try
                ' Starts False and goes to the data call, which may set it before it is returned.
                Dim result As Boolean = False
                QueueManagerData.qryRENVATECQueueManager_GetToken(queuename, queueserver, instanceNo, result, Nothing, 0, False)
                Return result
            Catch ex As Exception
                ExceptionPolicy.HandleException(ex, "Service Policy")
                ' A failed call reads the same as a refused token, since callers get False either
                ' way.
                Return False
            End Try
        End Function

        Public Shared Sub ReleaseToken(ByVal queuename As String)
            Try
                QueueManagerData.qryRENVATECQueueManager_DeleteByFQQueueName(queuename, Nothing, 0, False)
            Catch ex As Exception
                ' The Boolean that HandleException returns is ignored here.
                ExceptionPolicy.HandleException(ex, "Service Policy")
            End Try
        End Sub

    End Class

End Namespace
