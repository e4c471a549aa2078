Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.BaseSystem.ServerManager

    ''' <summary>
    ''' Wraps the server token procedures. GetToken returns the token holder, a read flag and the
    ''' senior server name through three output parameters, and RelinquishToken gives the token up.
    ''' Both send machine name, a start-up or shut-down Boolean and the instance number. Each also
    ''' forwards an optional transaction and timeout to DataUtility.ExecuteNonQuery and returns its
    ''' integer unchanged. No state is shared between the two methods.
    ''' </summary>
    Public Class ServerManagerTokenData

        Public Shared Function qryMMSServerManager_GetToken(
            ByVal machineName As Object,
            ByVal startingUp As Boolean,
            ByVal instanceNo As Short,
            ByRef tokenHolder As String,
            ByRef readToken As Boolean,
            ByRef seniorServerName As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Dim readTokenParameter As New SqlParameter("@readToken", readToken) With {.Direction = ParameterDirection.Output}
            ' SqlClient rejects variable-length output parameters that have no Size. -1 makes
            ' these two unlimited, so long names are not cut off. The ByRef values passed in are
            ' not sent, because Direction is Output.
            Dim seniorServerNameParameter As New SqlParameter("@seniorServerName", seniorServerName) With {.Direction = ParameterDirection.Output, .Size = -1}
            Dim tokenHolderParameter As New SqlParameter("@tokenHolder", tokenHolder) With {.Direction = ParameterDirection.Output, .Size = -1}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSServerManager_GetToken", {
                New SqlParameter("@machineName", machineName),
                New SqlParameter("@startingUp", startingUp),
                New SqlParameter("@instanceNo", instanceNo),
                tokenHolderParameter,
                readTokenParameter,
                seniorServerNameParameter}, Nothing, transaction, timeout)
            ' Each output is read back after the call, and DBNull becomes Nothing. That gives
            ' False for readToken and a null reference for the two strings, so callers must check
            ' the strings before use.
            readToken = If(IsDBNull(readTokenParameter.Value), Nothing, readTokenParameter.Value)
            seniorServerName = If(IsDBNull(seniorServerNameParameter.Value), Nothing, seniorServerNameParameter.Value)
            tokenHolder = If(IsDBNull(tokenHolderParameter.Value), Nothing, tokenHolderParameter.Value)
            Return result
        End Function

        Public Shared Function qryMMSServerManager_RelinquishToken(
            ByVal machineName As Object,
            ByVal shuttingDown As Boolean,
            ByVal instanceNo As Short,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' machineName is an Object, so its SQL type is inferred from the runtime value.
            ' Passing Nothing leaves @machineName unsupplied instead of sending NULL.
            Return DataUtility.ExecuteNonQuery("qryMMSServerManager_RelinquishToken", {
                New SqlParameter("@machineName", machineName),
                New SqlParameter("@shuttingDown", shuttingDown),
                New SqlParameter("@instanceNo", instanceNo)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
