Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class AutoLogonData

        ''' <summary>
        ''' Stores a Guid key against a user name. timeout goes to DataUtility as its fifth
        ''' argument.
        ''' </summary>
        Public Shared Function qryMMSAutoLogon_Insert(
            ByVal autoLogonId As Guid,
            ByVal userName As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSAutoLogon_Insert", {New SqlParameter("@autoLogonId", autoLogonId), New SqlParameter("@userName", userName)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSAutoLogon_Retrieve(
            ByVal autoLogonId As Guid,
            ByRef userName As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' An output string parameter needs its Size set, and -1 means MAX, so a user name of
            ' any length comes back untruncated.
            Dim userNameParameter As New SqlParameter("@userName", userName) With {.Direction = ParameterDirection.Output, .Size = -1}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSAutoLogon_Retrieve", {New SqlParameter("@autoLogonId", autoLogonId), userNameParameter}, Nothing, transaction, timeout)
            ' A NULL output becomes Nothing in userName rather than DBNull, so callers can test
            ' userName Is Nothing.
            userName = If(IsDBNull(userNameParameter.Value), Nothing, userNameParameter.Value)
            ' The returned Integer is ExecuteNonQuery's result and is separate from the user name
            ' written to the ByRef argument.
            Return result
        End Function
    End Class

End Namespace
