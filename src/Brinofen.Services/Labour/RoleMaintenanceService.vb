Imports Brinofen.Data
Imports Brinofen.Services.Interfaces.Labour

Namespace Labour

    ''' <summary>Resolves the labour role an import names (by ID or name) to its ID; Nothing when there is no such role.</summary>
    Public Class RoleMaintenanceService
        Implements IRoleMaintenanceService

        Private Shared Function ToID(ByVal value As Object) As Integer?
            If value Is Nothing OrElse IsDBNull(value) Then Return Nothing
            Return CInt(value)
        End Function

        Public Function GetRoleIdById(ByVal roleId As Integer) As Integer? Implements IRoleMaintenanceService.GetRoleIdById
            Return ToID(LabourData.qryMMSLabourRole_GetIDByID_Scalar(roleId))
        End Function

        Public Function GetRoleIdByName(ByVal roleName As String) As Integer? Implements IRoleMaintenanceService.GetRoleIdByName
            Return ToID(LabourData.qryMMSLabourRole_GetIDByName_Scalar(roleName))
        End Function

    End Class

End Namespace
