Namespace Interfaces.Labour
    Public Interface IJobMaintenanceService
    End Interface
End Namespace
