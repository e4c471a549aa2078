Namespace Interfaces.Labour
    Public Interface IAttendShiftService
        ''' <summary>
        ''' Takes the shift id as Int64 and returns an Integer.
        ''' </summary>
        Function AutoUpdate(attendShiftID As Int64) As Integer
        Sub CleanUpAssociatedLabourRecords(attendShiftID As Int64)
    End Interface
End Namespace
