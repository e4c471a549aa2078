Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A payroll employee's password, issued with a token.</summary>
    Public Class IntegralAuthorization

        Public Property token As String
        Public Property companyID As Long
        Public Property divisionID As Long
        Public Property departmentID As Long
        Public Property employeeID As Long
        Public Property employeePassword As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal token As Guid, ByVal companyID As Long, ByVal divisionID As Long, ByVal departmentID As Long, ByVal employeeID As Long, ByVal employeePassword As String)
            Me.token = token.ToString()
            Me.companyID = companyID
            Me.divisionID = divisionID
            Me.departmentID = departmentID
            Me.employeeID = employeeID
            Me.employeePassword = employeePassword
        End Sub

    End Class

End Namespace
