' Exposes calendar lookups through the ICalendarService interface so that StructureMap can supply
' them where that interface is requested. Every method passes its arguments unchanged to the
' shared CalendarService member of the same name and returns that result, so the class holds no
' state and adds no logic of its own. Any change in behaviour belongs in CalendarService; this
' class only needs editing when the interface gains or changes a member.
Imports Brinofen.Services.Interfaces
Imports StructureMap

''' <summary>
''' Marks this concrete type as a StructureMap plugin under the key "ICalendarService", which is how
''' the container can pick it when resolving by that name.
''' </summary>
<PluggableAttribute("ICalendarService")> _
    Public Class CalendarServiceWrapper
    Implements Interfaces.ICalendarService

#Region "Methods"

    ''' <summary>
    ''' Entity-keyed methods take a Long entity ID, while calendar-keyed methods take an Integer
    ''' calendar ID; the wrapper does no conversion between the two.
    ''' </summary>
    Public Function GetStartOfPeriodWeekByEntityID(entityID As Long, storeDate As Date) As Date Implements ICalendarService.GetStartOfPeriodWeekByEntityID
        Return CalendarService.GetStartOfPeriodWeekByEntityID(entityID, storeDate)
    End Function

    Public Function GetStartOfPeriodWeek(ByVal calendarID As Integer, ByVal storeDate As Date) As Date Implements Interfaces.ICalendarService.GetStartOfPeriodWeek
        Return CalendarService.GetStartOfPeriodWeek(calendarID, storeDate)
    End Function

    Public Function GetStartOfPeriodMonthByEntityID(entityID As Long, storeDate As Date) As Date Implements ICalendarService.GetStartOfPeriodMonthByEntityID
        Return CalendarService.GetStartOfPeriodMonthByEntityID(entityID, storeDate)
    End Function

    Public Function GetStartOfPeriodMonth(ByVal calendarID As Integer, ByVal storeDate As Date) As Date Implements Interfaces.ICalendarService.GetStartOfPeriodMonth
        Return CalendarService.GetStartOfPeriodMonth(calendarID, storeDate)
    End Function

    Public Function GetEndOfPeriodWeek(calenderID As Integer, storeDate As Date) As Date Implements ICalendarService.GetEndOfPeriodWeek
        Return CalendarService.GetEndOfPeriodWeek(calenderID, storeDate)
    End Function

    Public Function GetEntityCalendarID(entityID As Long) As Integer Implements ICalendarService.GetEntityCalendarID
        Return CalendarService.GetEntityCalendarID(entityID)
    End Function

    Public Function GetPeriodByFiscalYearPeriodNo(calendarID As Integer, fiscalYear As String, periodNo As Integer) As BusinessObjects.Period Implements ICalendarService.GetPeriodByFiscalYearPeriodNo
        Return CalendarService.GetPeriodByFiscalYearPeriodNo(calendarID, fiscalYear, periodNo)
    End Function

    ''' <summary>
    ''' The argument order here differs from the other methods: date first and calendar ID last. It
    ''' is forwarded in that same order.
    ''' </summary>
    Public Function GetSameStoreSalesReportDate(ByVal tradingDate As Date, ByVal prevYearsLength As Integer, ByVal calendarID As Integer) As BusinessObjects.Reporting.SameStoreSalesReportDate Implements ICalendarService.GetSameStoreSalesReportDate
        Return CalendarService.GetSameStoreSalesReportDate(tradingDate, prevYearsLength, calendarID)
    End Function
#End Region

End Class
