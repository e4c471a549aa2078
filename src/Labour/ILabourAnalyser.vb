Imports Brinofen.BusinessObjects

Namespace Labour
    Public Interface ILabourAnalyser
        ''' <summary>
        ''' PreProcessShifts takes the whole AttendShiftList and AdjustShift a single AttendShift;
        ''' neither returns a value.
        ''' </summary>
        Sub PreProcessShifts(shifts As AttendShiftList)
        Sub AdjustShift(shift As AttendShift)
    End Interface
End Namespace
