Imports System.Data.SqlClient
Imports MMS.Utilities
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces

''' <summary>
''' Delegates to the shared DayShiftMarkerService and always passes no transaction.
''' useBusinessDayLogic defaults to False when omitted.
''' </summary>
Public Class DayShiftMarkerServiceWrapper
    Implements IDayShiftMarkerService

    ''' <summary>
    ''' Arguments pass through in the same order, with Nothing appended last. businessDay is
    ''' forwarded alongside openDate and closeDate, and how useBusinessDayLogic chooses between them
    ''' is left to the shared service. The wrapper keeps no state, so each call is independent.
    ''' </summary>
    Public Function ListOpenCashierShifts(ByVal entityID As Long, ByVal businessDay As Date, ByVal openDate As Date, ByVal closeDate As Date, Optional ByVal useBusinessDayLogic As Boolean = False) As BusinessObjects.MxShiftList Implements Interfaces.IDayShiftMarkerService.ListOpenCashierShifts
        Return DayShiftMarkerService.ListOpenCashierShifts(entityID, businessDay, openDate, closeDate, useBusinessDayLogic, Nothing)
    End Function

    ''' <summary>
    ''' Unlike ListOpenCashierShifts, this takes no business day or flag; only the entity and the
    ''' open and close dates are forwarded.
    ''' </summary>
    Public Function ListOpenShiftsForDayByCashDeposit(ByVal entityID As Long, ByVal openDate As Date, ByVal closeDate As Date) As BusinessObjects.MxShiftList Implements Interfaces.IDayShiftMarkerService.ListOpenShiftsForDayByCashDeposit
        Return DayShiftMarkerService.ListOpenShiftsForDayByCashDeposit(entityID, openDate, closeDate, Nothing)
    End Function
End Class
