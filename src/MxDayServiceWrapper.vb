' Exposes the shared MxDayService calls through the IMxDayService interface, so StructureMap can
' hand out an instance wherever that interface is requested. The delegating methods pass their
' arguments straight to the matching shared MxDayService method and return its result. They differ
' from the service in three ways: some supply Nothing for the transaction, one fixes an extra flag
' to True, and one converts the returned date range type. The class keeps no fields, so any
' instance behaves the same and calls need no particular order.
Imports Brinofen.BusinessObjects
Imports System.Data
Imports System.Data.SqlClient
Imports Brinofen.Common.Utils


''' <summary>
''' Wrapper class for static calls to MxDayService.  Implements IMxDayService allowing for
''' BusinessObjects to load using StructureMap without lots of if/then 'BeInheritedFrom'  logic.

''' </summary>
<StructureMap.Pluggable("IMxDayService")> _
Public Class MxDayServiceWrapper : Implements Services.Interfaces.IMxDayService

    Public Function GetByIdList(ByVal mxDayIDs As String, ByVal transaction As System.Data.SqlClient.SqlTransaction) As Brinofen.BusinessObjects.MxDayList Implements Services.Interfaces.IMxDayService.GetByIdList
        Throw New NotImplementedException()
    End Function

    Public Function GetCalendarDayForTradingTime(ByVal entityID As Long, ByVal tradingTime As Date, ByVal transaction As System.Data.SqlClient.SqlTransaction) As Date Implements Services.Interfaces.IMxDayService.GetCalendarDayForTradingTime
        ' The caller's SqlTransaction is handed on unchanged, so this lookup can take part in a
        ' transaction the caller already holds; the returned Date is whatever calendar day
        ' MxDayService resolves for the given entity and trading time.
        Return MxDayService.GetCalendarDayForTradingTime(entityID, tradingTime, transaction)
    End Function

    Public Function GetForCalendarDay(ByVal entityID As Long, ByVal startCalendarDay As Date, ByRef startTime As Date, ByRef endTime As Date) As Integer Implements Services.Interfaces.IMxDayService.GetForCalendarDay
        Throw New NotImplementedException
    End Function

    Public Function GetForCalendarDayRange(ByVal entityID As Long, ByVal startCalendarDay As Date, ByVal endCalendarDay As Date, ByRef startTime As Date, ByRef endTime As Date) As Integer Implements Services.Interfaces.IMxDayService.GetForCalendarDayRange
        Throw New NotImplementedException
    End Function

    Public Function GetForCalendarDay_ReturnDay(ByVal entityID As Long, ByVal startCalendarDay As Date) As Brinofen.BusinessObjects.MxDay Implements Services.Interfaces.IMxDayService.GetForCalendarDay_ReturnDay
        ' The interface signature has no transaction parameter, so Nothing is supplied for the
        ' service's transaction argument and callers cannot put this lookup inside their own
        ' transaction through this method.
        Return MxDayService.GetForCalendarDay_ReturnDay(entityID, startCalendarDay, Nothing)
    End Function

    Public Function GetOpenCloseForTradingDateRange(ByVal entityID As Long, ByVal startTradingDay As Date, ByVal endTradingDay As Date) As Brinofen.Common.Utils.DateTimeRange Implements Services.Interfaces.IMxDayService.GetOpenCloseForTradingDateRange
        ' MxDayService returns a RENVATEC.Utilities.DateRange, but the interface returns
        ' DateTimeRange.
        Dim range As RENVATEC.Utilities.DateRange = Brinofen.Services.MxDayService.GetOpenCloseTimeForTradingDateRange(entityID, startTradingDay, endTradingDay)
        ' Only Start and End are copied into the new DateTimeRange. This relies on MxDayService
        ' returning an object, because a Nothing result would raise a NullReferenceException when
        ' range.Start is read.
        Return New Brinofen.Common.Utils.DateTimeRange(range.Start, range.End)
    End Function

    Public Function GetForCalendarDayWithValidation(ByVal entityID As Long, ByVal startCalendarDay As Date, ByRef startTime As Date, ByRef endTime As Date) As Integer Implements Services.Interfaces.IMxDayService.GetForCalendarDayWithValidation
        Throw New NotImplementedException
    End Function

    Public Function GetIDForCalendarDay(ByVal entityID As Long, ByVal calendarDay As Date, ByRef mxDayID As Long) As Integer Implements Services.Interfaces.IMxDayService.GetIDForCalendarDay
        Throw New NotImplementedException

    End Function

    Public Function GetMXDayListByEntityDateRange(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As Brinofen.BusinessObjects.MxDayList Implements Services.Interfaces.IMxDayService.GetMXDayListByEntityDateRange
        ' Both dates are forwarded in the order given, with no check here that startDate is not
        ' after endDate; any handling of a reversed or empty range is left to MxDayService.
        Return MxDayService.GetMXDayListByEntityDateRange(entityID, startDate, endDate)
    End Function

    Public Function GetPendingDaysForAccountsExport() As System.Data.DataSet Implements Services.Interfaces.IMxDayService.GetPendingDaysForAccountsExport
        Throw New NotImplementedException
    End Function

    Public Function GetPeriodByTradingDayFrequency(ByVal mXDayID As Long, ByVal periodType As String) As System.Data.DataSet Implements Services.Interfaces.IMxDayService.GetPeriodByTradingDayFrequency
        Throw New NotImplementedException
  End Function

    Public Function GetShiftDay(ByVal mxShiftID As Long) As Brinofen.BusinessObjects.MxDay Implements Services.Interfaces.IMxDayService.GetShiftDay
        Throw New NotImplementedException
    End Function

    Public Function InsertEndOfDayMarker(ByVal entityID As Long, ByVal markerDate As Date) As Integer Implements Services.Interfaces.IMxDayService.InsertEndOfDayMarker
        Throw New NotImplementedException
    End Function

    Public Function ListAllByCalendarDay(ByVal entityID As Long, ByVal calendarDay As Date) As System.Data.DataRow Implements Services.Interfaces.IMxDayService.ListAllByCalendarDay
        Throw New NotImplementedException
    End Function

    Public Function ListByEntityDateRange(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As System.Data.DataSet Implements Services.Interfaces.IMxDayService.ListByEntityDateRange
        Throw New NotImplementedException
    End Function

    Public Function MxDayByCalendarDay(ByVal entityID As Long, ByVal calendarDay As Date) As Brinofen.BusinessObjects.MxDay Implements Services.Interfaces.IMxDayService.MxDayByCalendarDay
        ' Unlike most neighbouring calls, this service call takes only the entity and the calendar
        ' day, with no transaction argument at all.
        Return MxDayService.MxDayByCalendarDay(entityID, calendarDay)
    End Function

    Public Function RetrieveTradingDayInfoForTradingTime(ByVal entityID As Long, ByVal tradingDate As Date, ByVal transaction As System.Data.SqlClient.SqlTransaction) As Brinofen.BusinessObjects.MxDay Implements Services.Interfaces.IMxDayService.RetrieveTradingDayInfoForTradingTime
        ' The third argument is fixed to True here, so every caller going through the interface
        ' gets that setting and cannot change it. The tradingDate parameter is passed in the
        ' position the service uses for the trading time.
        Return MxDayService.RetrieveTradingDayInfoForTradingTime(entityID, tradingDate, True, transaction)
    End Function

    Public Function UpdateByEntityBusinessDay(ByVal entityID As Long, ByVal businessDay As Date) As Integer Implements Services.Interfaces.IMxDayService.UpdateByEntityBusinessDay
        Throw New NotImplementedException
    End Function

    Public Function UpdateStatus(ByVal mXDayID As Long, ByVal status As Integer) As Integer Implements Services.Interfaces.IMxDayService.UpdateStatus
        Throw New NotImplementedException
    End Function
    Public Function GetLastMxDayByEntity(ByVal entityId As Long) As Brinofen.BusinessObjects.MxDay Implements Services.Interfaces.IMxDayService.GetLastMxDayByEntity
        ' The fully qualified name resolves to the same shared MxDayService used by the other
        ' methods; the last MxDay for the entity is returned as the service produces it.
        Return Brinofen.Services.MxDayService.GetLastMxDayByEntity(entityId)
    End Function

    Public Function GetPreviousMxDayForTradingTime(ByVal entityId As Long, ByVal tradingTime As Date, ByVal includeNonTradingDays As Boolean, ByVal transaction As SqlTransaction) As Brinofen.BusinessObjects.MxDay Implements Services.Interfaces.IMxDayService.GetPreviousMxDayForTradingTime
        ' This overload and the next both implement the interface member of the same name. This
        ' one lets the caller pass the includeNonTradingDays flag and a transaction explicitly.
        Return MxDayService.GetPreviousMxDayForTradingTime(entityId, tradingTime, includeNonTradingDays, transaction)
    End Function

    Public Function GetPreviousMxDayForTradingTime(ByVal entityId As Long, ByVal tradingTime As Date, Optional ByVal includeNonTradingDays As Boolean = True) As Brinofen.BusinessObjects.MxDay Implements Services.Interfaces.IMxDayService.GetPreviousMxDayForTradingTime
        ' With only two arguments, for example GetPreviousMxDayForTradingTime(5, t), this becomes
        ' MxDayService.GetPreviousMxDayForTradingTime(5, t, True, Nothing). That is the same call
        ' the overload above makes when given True and Nothing.
        Return MxDayService.GetPreviousMxDayForTradingTime(entityId, tradingTime, includeNonTradingDays, Nothing)
    End Function

    Public Function ValidateDayClose(ByVal entityId As Long, ByVal businessDay As Date, ByVal processDate As BusinessObjects.MxDay) As Boolean Implements Services.Interfaces.IMxDayService.ValidateDayClose
        ' The Boolean comes straight from MxDayService.ValidateDayClose. The MxDay passed as
        ' processDate is handed on as the same object, and no extra checks are added here.
        Return MxDayService.ValidateDayClose(entityId, businessDay, processDate)
    End Function
    Public Function GetPreviousMxDayByCalendarDay(ByVal entityID As Long, ByVal calendarDay As Date, Optional ByVal includeNonTradingDays As Boolean = True) As Brinofen.BusinessObjects.MxDay Implements Services.Interfaces.IMxDayService.GetPreviousMxDayByCalendarDay
        ' This mirrors the trading-time pair above but keyed by calendar day: the flag defaults to
        ' True and the transaction is always Nothing. So GetPreviousMxDayByCalendarDay(7, d)
        ' equals calling the overload below with True and Nothing.
        Return MxDayService.GetPreviousMxDayByCalendarDay(entityID, calendarDay, includeNonTradingDays, Nothing)
    End Function

    Public Function GetPreviousMxDayByCalendarDay(ByVal entityId As Long, ByVal calendarDay As Date, ByVal includeNonTradingDays As Boolean, ByVal transaction As SqlTransaction) As Brinofen.BusinessObjects.MxDay Implements Services.Interfaces.IMxDayService.GetPreviousMxDayByCalendarDay
        ' This is the explicit form of the call above; the caller's transaction and flag go
        ' through unchanged.
        Return MxDayService.GetPreviousMxDayByCalendarDay(entityId, calendarDay, includeNonTradingDays, transaction)
    End Function

    Public Function GetCalendarDayListForTradingDayRange(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As System.Collections.Generic.List(Of Date) Implements Services.Interfaces.IMxDayService.GetCalendarDayListForTradingDayRange
        ' The List(Of Date) built by MxDayService is returned without copying, so a caller that
        ' changes it changes the same list object the service returned.
        Return MxDayService.GetCalendarDayListForTradingDayRange(entityID, startDate, endDate)
    End Function
End Class
