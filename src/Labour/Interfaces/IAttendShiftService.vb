Namespace Labour.Interfaces
    Public Interface IAttendShiftService
    End Interface
End Namespace
