Namespace Labour.Interfaces
    Public Interface IAttendShiftService
        ''' <summary>
        ''' Shares its name with Interfaces.Labour.IAttendShiftService but declares a different
        ''' member.
        ''' </summary>
        Sub SendPunchAuthorizationMessageForAttendShift(entityId As Long, attendShiftId As Long)
    End Interface
End Namespace
