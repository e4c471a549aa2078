Imports Brinofen.BusinessObjects
Imports System.Data.SqlClient
Imports Brinofen.Common.Utils

Namespace Interfaces
    ''' <summary>
    ''' Declares MxDay operations for an entity: mapping calendar days and trading times to day
    ''' records, listing days over ranges, finding the previous or last day, and updating status or
    ''' business day. Several members accept a SqlTransaction so they can run inside a caller's open
    ''' transaction. The two previous-day lookups each pair a transactional overload with one that
    ''' uses Optional defaults.
    ''' </summary>
    Public Interface IMxDayService
        ''' <summary>
        ''' The IDs arrive as a single String, not a numeric list, so the caller's format must match
        ''' what the implementation parses.
        ''' </summary>
        Function GetByIdList(mxDayIDs As String, transaction As System.Data.SqlClient.SqlTransaction) As Brinofen.BusinessObjects.MxDayList
        Function GetCalendarDayForTradingTime(entityID As Long, tradingTime As Date, transaction As System.Data.SqlClient.SqlTransaction) As Date
        ''' <summary>
        ''' Returns an Integer and passes the day's start and end times back through the ByRef
        ''' arguments. Callers must pass assignable variables and read the times from them.
        ''' </summary>
        Function GetForCalendarDay(entityID As Long, startCalendarDay As Date, ByRef startTime As Date, ByRef endTime As Date) As Integer
        Function GetForCalendarDayRange(entityID As Long, startCalendarDay As Date, endCalendarDay As Date, ByRef startTime As Date, ByRef endTime As Date) As Integer
        Function GetForCalendarDay_ReturnDay(entityID As Long, startCalendarDay As Date) As Brinofen.BusinessObjects.MxDay
        Function GetOpenCloseForTradingDateRange(entityID As Long, startTradingDay As Date, endTradingDay As Date) As Brinofen.Common.Utils.DateTimeRange
        Function GetForCalendarDayWithValidation(entityID As Long, startCalendarDay As Date, ByRef startTime As Date, ByRef endTime As Date) As Integer
        ''' <summary>
        ''' The day ID comes back through the ByRef mxDayID, separately from the Integer return
        ''' value.
        ''' </summary>
        Function GetIDForCalendarDay(entityID As Long, calendarDay As Date, ByRef mxDayID As Long) As Integer
        Function GetMXDayListByEntityDateRange(entityID As Long, startDate As Date, endDate As Date) As Brinofen.BusinessObjects.MxDayList
        ''' <summary>
        ''' Returns an untyped DataSet, so callers read columns by name rather than through business
        ''' objects.
        ''' </summary>
        Function GetPendingDaysForAccountsExport() As System.Data.DataSet
        Function GetPeriodByTradingDayFrequency(mXDayID As Long, periodType As String) As System.Data.DataSet
        Function GetShiftDay(mxShiftID As Long) As Brinofen.BusinessObjects.MxDay
        Function InsertEndOfDayMarker(entityID As Long, markerDate As Date) As Integer
        Function ListAllByCalendarDay(entityID As Long, calendarDay As Date) As System.Data.DataRow
        Function ListByEntityDateRange(entityID As Long, startDate As Date, endDate As Date) As System.Data.DataSet
        Function MxDayByCalendarDay(entityID As Long, calendarDay As Date) As Brinofen.BusinessObjects.MxDay
        Function RetrieveTradingDayInfoForTradingTime(entityID As Long, tradingDate As Date, transaction As System.Data.SqlClient.SqlTransaction) As Brinofen.BusinessObjects.MxDay
        Function UpdateByEntityBusinessDay(entityID As Long, businessDay As Date) As Integer
        Function UpdateStatus(mXDayID As Long, status As Integer) As Integer
        Function GetLastMxDayByEntity(entityId As Long) As Brinofen.BusinessObjects.MxDay
        ''' <summary>
        ''' The transactional overload needs includeNonTradingDays stated explicitly. The overload
        ''' below defaults it to True.
        ''' </summary>
        Function GetPreviousMxDayForTradingTime(entityId As Long, tradingTime As Date, includeNonTradingDays As Boolean, transaction As SqlTransaction) As Brinofen.BusinessObjects.MxDay
        Function GetPreviousMxDayForTradingTime(entityId As Long, tradingTime As Date, Optional includeNonTradingDays As Boolean = True) As Brinofen.BusinessObjects.MxDay
        ''' <summary>
        ''' processDate is an MxDay object, not a Date, despite its name.
        ''' </summary>
        Function ValidateDayClose(entityId As Long, businessDay As Date, processDate As BusinessObjects.MxDay) As Boolean
        ''' <summary>
        ''' The parameter is spelled entityID here and entityId in the overload below. VB names are
        ''' case-insensitive, so named arguments bind the same way to both.
        ''' </summary>
        Function GetPreviousMxDayByCalendarDay(entityID As Long, calendarDay As Date, Optional includeNonTradingDays As Boolean = True) As Brinofen.BusinessObjects.MxDay
        Function GetPreviousMxDayByCalendarDay(entityId As Long, calendarDay As Date, includeNonTradingDays As Boolean, transaction As SqlTransaction) As Brinofen.BusinessObjects.MxDay
        ''' <summary>
        ''' Returns the calendar days covered by a trading-day range as a plain List(Of Date).
        ''' </summary>
        Function GetCalendarDayListForTradingDayRange(entityID As Long, startDate As Date, endDate As Date) As System.Collections.Generic.List(Of Date)
    End Interface
End Namespace
