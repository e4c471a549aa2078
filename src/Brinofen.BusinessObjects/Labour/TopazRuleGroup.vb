Namespace Global.Brinofen.BusinessObjects.Labour

    ''' <summary>
    ''' The time-and-attendance rules the Topaz report checks shifts against; each broken rule is
    ''' added to the shift list's ValidationResults as a TimeAndAttendanceException. No rule is
    ''' defined yet (TimeAndAttendanceException carries no rule data), so Validate adds none.
    ''' </summary>
    Public Class TopazRuleGroup

        ''' <summary>Each entity's name and users, keyed by EntityID.</summary>
        Public Property EntityInformation As Dictionary(Of Long, TopazReportingServiceHelper)

        Public Sub Validate(ByVal shifts As AttendShiftList)
        End Sub

    End Class

End Namespace
