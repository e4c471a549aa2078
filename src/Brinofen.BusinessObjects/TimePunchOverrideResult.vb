Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' None has the value 0, which is the enum's default, so an ErrorType that was never set reads
    ''' as None.
    ''' </summary>
    Public Enum TimePunchOverrideErrorType
        None = 0
        InvalidCredentials = 1
        MissingPermission = 2
    End Enum

    ''' <summary>The outcome of a manager's attempt to override a time punch.</summary>
    Public Class TimePunchOverrideResult

        Public Property PunchType As SimpleTimePunchType
        Public Property ErrorType As TimePunchOverrideErrorType
        Public Property ErrorMessage As String
        Public Property EntityId As Long
        Public Property ManagerId As Long
        Public Property UserId As Long
        Public Property Time As Date

        ''' <summary>
        ''' This is the only constructor, so every result is created with all seven values: the
        ''' punch type, error type and message, the entity, manager and user IDs, and the time.
        ''' </summary>
        Public Sub New(ByVal punchType As SimpleTimePunchType, ByVal errorType As TimePunchOverrideErrorType, ByVal errorMessage As String,
                       ByVal entityId As Long, ByVal managerId As Long, ByVal userId As Long, ByVal time As Date)
            Me.PunchType = punchType
            Me.ErrorType = errorType
            Me.ErrorMessage = errorMessage
            Me.EntityId = entityId
            Me.ManagerId = managerId
            Me.UserId = userId
            Me.Time = time
        End Sub

    End Class

End Namespace
