Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A payroll employee's password, issued with a token.</summary>
    Public Class IntegralAuthorization

        Public Property token As String
        Public Property companyID As String
        Public Property divisionID As String
        Public Property departmentID As String
        Public Property employeeID As String
        Public Property employeePassword As String

        ''' <summary>
        ''' Leaves every property Nothing, for callers that set the properties one by one.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' The Guid is stored in its default string form: 32 hex digits in hyphenated groups of
        ''' 8-4-4-4-12.
        ''' </summary>
        Public Sub New(ByVal token As Guid, ByVal companyID As String, ByVal divisionID As String, ByVal departmentID As String, ByVal employeeID As String, ByVal employeePassword As String)
            Me.token = token.ToString()
            Me.companyID = companyID
            Me.divisionID = divisionID
            Me.departmentID = departmentID
            Me.employeeID = employeeID
            Me.employeePassword = employeePassword
        End Sub

    End Class

End Namespace
