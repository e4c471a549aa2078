Imports Brinofen.BusinessObjects.BaseSystem.Rules

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Checks a time punch and adds what it finds to the punch's TimePunchValidationErrors. With
    ''' clocking validation rule 1 the punch is checked against the employee's attendance (open shift
    ''' and break); the ruleset and schedule of the other rules carry no checks of their own.
    ''' </summary>
    Public Class TimePunchValidator

        ''' <summary>
        ''' Defaults to rule 1, so a validator made with the parameterless constructor does run the
        ''' checks.
        ''' </summary>
        Private ReadOnly _validatingRule As Integer = 1

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Only validatingRule is kept from these arguments.
        ''' </summary>
        Public Sub New(ByVal ruleset As LabourRulesetBase, ByVal schedule As ScheduleInfoCollection, ByVal validatingRule As Integer)
            _validatingRule = validatingRule
        End Sub

        Public Sub Validate(ByVal punch As SimpleTimePunch)
            ' A rule other than 1, or a punch with no attendance, returns at once and adds no
            ' errors.
            If _validatingRule <> 1 OrElse punch.Attendance Is Nothing Then Return
            Dim openShift As AttendShift = Nothing
            If punch.Attendance.Shifts IsNot Nothing Then
                ' A shift counts as open when its EndTime is earlier than its StartTime and it
                ' started at or before the punch. The latest such start is taken. For example, a
                ' shift started at 09:00 with no later end is open for a punch at 12:00.
                openShift = punch.Attendance.Shifts.Where(Function(s) s.EndTime < s.StartTime AndAlso s.StartTime <= punch.ClockTime).OrderByDescending(Function(s) s.StartTime).FirstOrDefault()
            End If
            Dim openBreak As AttendShiftBreak = Nothing
            If punch.Attendance.Breaks IsNot Nothing Then
                ' A break counts as open under the same test: its end is before its start, and it
                ' started at or before the punch. The first match is enough, because the checks
                ' below only ask whether one exists.
                openBreak = punch.Attendance.Breaks.FirstOrDefault(Function(b) b.BreakEndTime < b.BreakStartTime AndAlso b.BreakStartTime <= punch.ClockTime)
            End If
            ' ClockIn at 12:00 with the 09:00 open shift adds "Already clocked in." Punch types
            ' other than these four add nothing.
            Select Case punch.PunchType
                Case SimpleTimePunchType.ClockIn
                    If openShift IsNot Nothing Then AddError(punch, "Already clocked in.")
                Case SimpleTimePunchType.ClockOut
                    If openShift Is Nothing Then AddError(punch, "Not clocked in.")
                Case SimpleTimePunchType.BreakStart
                    If openShift Is Nothing Then
                        AddError(punch, "Not clocked in.")
                    ElseIf openBreak IsNot Nothing Then
                        AddError(punch, "Already on a break.")
                    End If
                Case SimpleTimePunchType.BreakEnd
                    ' BreakEnd checks only for an open break; it does not look for an open shift.
                    If openBreak Is Nothing Then AddError(punch, "Not on a break.")
            End Select
        End Sub

        ''' <summary>
        ''' Records the punch's own type with the message. The punch's TimePunchValidationErrors
        ''' must already be a list.
        ''' </summary>
        Private Shared Sub AddError(ByVal punch As SimpleTimePunch, ByVal message As String)
            punch.TimePunchValidationErrors.Add(New TimePunchValidationResult With {.PunchType = punch.PunchType, .Message = message})
        End Sub

    End Class

End Namespace
