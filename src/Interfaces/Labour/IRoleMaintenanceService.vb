Namespace Interfaces.Labour
    Public Interface IRoleMaintenanceService
        ''' <summary>
        ''' Both lookups return a nullable Integer, so Nothing is a possible result.
        ''' </summary>
        Function GetRoleIdById(roleId As Integer) As Integer?
        Function GetRoleIdByName(roleName As String) As Integer?
    End Interface
End Namespace
