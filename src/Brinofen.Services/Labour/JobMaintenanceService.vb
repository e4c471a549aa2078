Imports Brinofen.Services.Interfaces.Labour

Namespace Labour

    ''' <summary>Resolves the job an import names (by ID, name or POS job code) to its ID; Nothing when there is no such job.</summary>
    Public Class JobMaintenanceService
        Implements IJobMaintenanceService

        Public Function GetJobById(ByVal jobId As Integer) As Integer? Implements IJobMaintenanceService.GetJobById
            Return If(JobService.CheckJobExists(jobId), jobId, New Integer?)
        End Function

        Public Function GetJobIdByName(ByVal jobName As String) As Long? Implements IJobMaintenanceService.GetJobIdByName
            Dim id As Long = JobService.GetIDByName(jobName)
            Return If(id > 0, id, New Long?)
        End Function

        ''' <summary>A POS job code set for all stores (entity 0).</summary>
        Public Function GetJobIdByPOSJobId(ByVal posJobId As String) As Integer? Implements IJobMaintenanceService.GetJobIdByPOSJobId
            Dim id As Long = JobService.GetByPosCode(0, posJobId)
            Return If(id > 0, CInt(id), New Integer?)
        End Function

    End Class

End Namespace
