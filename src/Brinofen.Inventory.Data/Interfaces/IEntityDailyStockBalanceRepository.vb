Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Inventory.BusinessObjects

Namespace Global.Brinofen.Inventory.Data.Interfaces

    ''' <summary>
    ''' Contract for the per-entity daily stock balance store: the Boolean results tell whether any
    ''' row changed, and only Select and Update accept a caller's transaction, typed as
    ''' IDbTransaction, which the implementation must be able to convert to SqlTransaction.
    ''' </summary>
    Public Interface IEntityDailyStockBalanceRepository
        Function [Select](ByVal entityId As Long, Optional ByVal transaction As IDbTransaction = Nothing) As EntityDailyStockBalance
        Function SelectAllStores() As EntityDailyStockBalanceList
        Function Update(ByVal entityStockBalance As EntityDailyStockBalance, Optional ByVal transaction As IDbTransaction = Nothing) As Boolean
        Function UpdateLastBusinessDay(ByVal entityId As Long, ByVal lastBusinessDay As Date) As Boolean
        Function UpdateLastSentBusinessDay(ByVal entityId As Long, ByVal lastSentBusinessDay As Date) As Boolean
    End Interface

End Namespace
