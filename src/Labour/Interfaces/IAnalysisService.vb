Namespace Labour.Interfaces
    Public Interface IAnalysisService
        ''' <summary>
        ''' GetLastPayCycles and GetPayCycles share the same signature, with numberToGet as a Short.
        ''' </summary>
        Function GetLastPayCycles(entityID As Long, numberToGet As Short) As System.Collections.Generic.List(Of RENVATEC.Utilities.DateRange)
        Function GetPayCycles(entityId As Long, numberToGet As Short) As System.Collections.Generic.List(Of RENVATEC.Utilities.DateRange)
        ''' <summary>
        ''' Returns a List of DateRange covering processRange, while GetPayCycleForDate returns a
        ''' single DateRange for one date.
        ''' </summary>
        Function GetPayCyclesForDateRange(entityId As Long, processRange As RENVATEC.Utilities.DateRange) As System.Collections.Generic.List(Of RENVATEC.Utilities.DateRange)
        Function GetPayCycleForDate(entityId As Long, processDate As Date) As RENVATEC.Utilities.DateRange
    End Interface
End Namespace
