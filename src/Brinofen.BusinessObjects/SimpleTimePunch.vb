Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A clock-in, clock-out or break punch of a user, with what validating it needs and the errors found.</summary>
    Public Class SimpleTimePunch

        Public Property EntityId As Long
        Public Property User As BusinessUser
        Public Property Employee As Employee
        Public Property Attendance As EmployeeAttendance
        Public Property ClockTime As DateTime
        Public Property PunchType As SimpleTimePunchType
        Public Property JobCode As Integer
        Public Property BreakLength As Integer
        Public Property LabourDay As DateTime
        ''' <summary>
        ''' Each punch starts with its own empty error list, and the constructor does not fill it.
        ''' </summary>
        Public Property TimePunchValidationErrors As New List(Of TimePunchValidationResult)

        ''' <summary>
        ''' Visual Basic names are not case-sensitive, so each parameter hides the property of the
        ''' same name. The Me. prefix is what makes each line assign the property rather than assign
        ''' the parameter to itself.
        ''' </summary>
        Public Sub New(ByVal entityId As Long, ByVal user As BusinessUser, ByVal employee As Employee, ByVal attendance As EmployeeAttendance, ByVal clockTime As DateTime,
                       ByVal punchType As SimpleTimePunchType, ByVal jobCode As Integer, ByVal breakLength As Integer, ByVal labourDay As DateTime)
            Me.EntityId = entityId
            Me.User = user
            Me.Employee = employee
            Me.Attendance = attendance
            Me.ClockTime = clockTime
            Me.PunchType = punchType
            Me.JobCode = jobCode
            Me.BreakLength = breakLength
            Me.LabourDay = labourDay
        End Sub

    End Class

End Namespace
