Imports System.Data.SqlClient
Imports Brinofen.Common
Imports Brinofen.Common.Interfaces
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.Data.Interfaces
Imports Brinofen.BusinessObjects

Namespace Interfaces
    Public Interface IEntityDailyStockBalanceService
        Sub RemoveEntityDailyStockBalanceCache(entityID As Long)
        Function UpdateLastBusinessDayWithCache(entityId As Long, lastBusinessDay As Date, dataInitialization As Boolean) As Boolean
    End Interface
End Namespace
