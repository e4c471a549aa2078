Namespace Interfaces
    Public Interface IDayShiftMarkerService
        ''' <summary>
        ''' Both take a store and an open/close date window; only the cashier form adds a business
        ''' day and useBusinessDayLogic, which is False by default.
        ''' </summary>
        Function ListOpenCashierShifts(entityID As Long, businessDay As Date, openDate As Date, closeDate As Date, Optional useBusinessDayLogic As Boolean = False) As BusinessObjects.MxShiftList
        Function ListOpenShiftsForDayByCashDeposit(entityID As Long, openDate As Date, closeDate As Date) As BusinessObjects.MxShiftList
    End Interface
End Namespace
