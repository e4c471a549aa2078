Namespace Interfaces
    ''' <summary>
    ''' Declares three closed-period checks for an entity. In VB, Date and DateTime are the same
    ''' type, so these members differ only in name and in what the argument means.
    ''' </summary>
    Public Interface IPeriodCloseService
        Function IsTimeInPeriodClosed(entityId As Long, transactionDate As DateTime) As Boolean
        Function IsPeriodClosed(entityId As Long, transactionDate As Date) As Boolean
        Function IsCalendarDayInPeriodClosed(entityId As Long, calendarDay As Date) As Boolean
    End Interface
End Namespace
