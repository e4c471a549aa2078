Namespace Interfaces
    Public Interface IEntityDailyStockBalanceService
        ''' <summary>
        ''' Clears cached balance data for one store; the update below returns a Boolean.
        ''' </summary>
        Sub RemoveEntityDailyStockBalanceCache(entityID As Long)
        Function UpdateLastBusinessDayWithCache(entityId As Long, lastBusinessDay As Date, dataInitialization As Boolean) As Boolean
    End Interface
End Namespace
