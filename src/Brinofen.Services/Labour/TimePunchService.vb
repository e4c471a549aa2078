Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces.Labour

Namespace Labour

    ''' <summary>Saves imported time punches (clock in, clock out, breaks) into the employees' attendance shifts.</summary>
    Public Class TimePunchService
        Implements ITimePunchService

        ''' <summary>The punch opens, closes or breaks the employee's shift on its labour day; IDs are resolved by the map provider.</summary>
        Public Sub SaveFromImport(ByVal timePunch As TimePunchImport) Implements ITimePunchService.SaveFromImport
            With timePunch
                LabourData.qryRENVATECAttendShift_SaveTimePunch(.EntityId, .EmployeeId, .PunchType, .Time, .LaborDay, .LaborJobTypeId, .LaborRoleId, .PayRate, .Source, MxProfile.CurrentOrSystemUser.UserID, Date.UtcNow)
            End With
        End Sub

    End Class

End Namespace
