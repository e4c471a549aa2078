Namespace Interfaces.Labour
    Public Interface IJobMaintenanceService
        ''' <summary>
        ''' The id lookups return Integer?, except GetJobIdByName, which returns Long?.
        ''' </summary>
        Function GetJobById(jobId As Integer) As Integer?
        Function GetJobIdByName(jobName As String) As Long?
        Function GetJobIdByPOSJobId(posJobId As String) As Integer?
    End Interface
End Namespace
