Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' ClockIn is 0, so an unset PunchType reads as ClockIn.
    ''' </summary>
    Public Enum SimpleTimePunchType
        ClockIn = 0
        ClockOut = 1
        BreakStart = 2
        BreakEnd = 3
    End Enum

End Namespace
