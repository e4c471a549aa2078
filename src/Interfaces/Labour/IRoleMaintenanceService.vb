Namespace Interfaces.Labour
    Public Interface IRoleMaintenanceService
    End Interface
End Namespace
