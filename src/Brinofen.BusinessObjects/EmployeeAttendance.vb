Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An employee's clocked shifts and breaks over a time range.</summary>
    Public Class EmployeeAttendance

        Public Property Shifts As AttendShiftList
        Public Property Breaks As AttendShiftBreakList

        Public Sub New()
        End Sub

        Public Sub New(ByVal shifts As AttendShiftList, ByVal breaks As AttendShiftBreakList)
            Me.Shifts = shifts
            Me.Breaks = breaks
        End Sub

    End Class

End Namespace
