Imports Brinofen.Data

Namespace Labour
    ''' <summary>Punch authorisation of attend shifts.</summary>
    Public Class LabourAttendShiftService
        Implements Labour.Interfaces.IAttendShiftService

        ''' <summary>Queues the shift's punches for a manager's authorisation at the store.</summary>
        Public Sub SendPunchAuthorizationMessageForAttendShift(ByVal entityId As Long, ByVal attendShiftId As Long) Implements Labour.Interfaces.IAttendShiftService.SendPunchAuthorizationMessageForAttendShift
            LabourData.qryMMSAttendShift_InsertPunchAuthorizationRequest(entityId, attendShiftId)
        End Sub
    End Class
End Namespace
