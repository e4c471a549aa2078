Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.BaseSystem.Queues

    ''' <summary>
    ''' Wraps queue-manager procedures: two deletes, keyed by server instance or by queue name, and
    ''' a token request that reports back through a Boolean output parameter. Each call forwards an
    ''' optional transaction and timeout to DataUtility.ExecuteNonQuery and returns its integer
    ''' result unchanged. Nothing is cached between calls.
    ''' </summary>
    Public Class QueueManagerData

        Public Shared Function qryMMSQueueManager_DeleteByServerInstance(
            ByVal seniorServerName As String,
            ByVal instanceNo As Short,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' instanceNo is a Short, so the parameter is inferred as smallint. timeout is
            ' forwarded as given, including its default of 0.
            Return DataUtility.ExecuteNonQuery("qryMMSQueueManager_DeleteByServerInstance", {
                New SqlParameter("@seniorServerName", seniorServerName),
                New SqlParameter("@instanceNo", instanceNo)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECQueueManager_DeleteByFQQueueName(
            ByVal queuename As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECQueueManager_DeleteByFQQueueName", {New SqlParameter("@queuename", queuename)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECQueueManager_GetToken(
            ByVal queuename As String,
            ByVal queueserver As String,
            ByVal instanceNo As Short,
            ByRef result As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' The parameter is built from the current value of result only so a bit type is
            ' inferred. With Direction set to Output, that starting value is not sent to the
            ' server.
            Dim resultParameter As New SqlParameter("@result", result) With {.Direction = ParameterDirection.Output}
            Dim returned As Integer = DataUtility.ExecuteNonQuery("qryRENVATECQueueManager_GetToken", {
                New SqlParameter("@queuename", queuename),
                New SqlParameter("@queueserver", queueserver),
                New SqlParameter("@instanceNo", instanceNo),
                resultParameter}, Nothing, transaction, timeout)
            ' A DBNull output becomes Nothing, which the Boolean ByRef receives as False. Callers
            ' therefore cannot tell a missing answer from an explicit 0.
            result = If(IsDBNull(resultParameter.Value), Nothing, resultParameter.Value)
            Return returned
        End Function
    End Class

End Namespace
