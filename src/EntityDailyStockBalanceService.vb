' Keeps a per-entity cache of daily stock balance records in front of the stock balance
' repository. Reads go through SelectUsingCache, which creates the shared dictionary on first use
' with a one-hour absolute expiry and fills it from the repository on a miss. The update methods
' write through the repository first and then evict that entity's cache entry, so the next read
' reloads it. A repository may be passed in; when it is Nothing, one is resolved from the IoC
' container. The nested wrapper exposes two of the shared methods through an instance interface.
Option Explicit On

Imports System.Data.SqlClient
Imports Brinofen.Common
Imports Brinofen.Common.Interfaces
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.Data.Interfaces
Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects
Public Class EntityDailyStockBalanceService
    Public Shared Function SelectUsingCache(ByVal entityId As Long,
        ByVal transaction As IDbTransaction, ByVal entityDailyStockService As IEntityDailyStockBalanceRepository) As EntityDailyStockBalance

        ' The shared dictionary is fetched with an empty key. When it is absent, because it
        ' expired or was never created, a new thread-safe dictionary is stored for one hour with
        ' no sliding expiry.
        Dim foundStockBalanceEntityItemCache As IDictionary(Of Long, EntityDailyStockBalance) = ServiceCache.GetEntityDailyStockBalanceCache("")
        Dim result As EntityDailyStockBalance = Nothing
        If foundStockBalanceEntityItemCache Is Nothing Then
            foundStockBalanceEntityItemCache = New ThreadSafeDictionary(Of Long, EntityDailyStockBalance)
            ServiceCache.InsertEntityDailyStockBalanceCache(foundStockBalanceEntityItemCache, Nothing, DateTime.Now.AddHours(1), System.Web.Caching.Cache.NoSlidingExpiration, "")
        End If

        ' A miss falls through to the repository.
        If Not foundStockBalanceEntityItemCache.TryGetValue(entityId, result) Then

            If entityDailyStockService Is Nothing Then
                entityDailyStockService = IoC.Resolve(Of IEntityDailyStockBalanceRepository)()
            End If
            result = entityDailyStockService.Select(entityId, transaction)

            ' A Nothing result is not cached, so an entity with no stored record is queried again
            ' on every call.
            If result IsNot Nothing Then
                foundStockBalanceEntityItemCache(entityId) = result
            End If
        End If
        Return result
    End Function

    Public Shared Function UpdateWithCache(ByVal entityStockBalance As EntityDailyStockBalance, ByVal transaction As IDbTransaction, ByVal entityDailyStockService As IEntityDailyStockBalanceRepository) As Boolean
        'in this function, the cache should be affected only after the update action gets back. 
        If entityDailyStockService Is Nothing Then
            entityDailyStockService = IoC.Resolve(Of IEntityDailyStockBalanceRepository)()
        End If
        Dim result As Boolean = entityDailyStockService.Update(entityStockBalance, transaction)

        ' The entry is evicted after the update returns, whether it reported True or False. If
        ' Update throws, the cached entry stays as it was.
        ServiceCache.RemoveEntityDailyStockBalanceSpecific(entityStockBalance.EntityID)

        Return result

    End Function

    Public Shared Function UpdateLastBusinessDayWithCache(entityId As Long, lastBusinessDay As Date,
                                                          entityDailyStockService As IEntityDailyStockBalanceRepository,
                                                          dataInitialization As Boolean) As Boolean

        If entityDailyStockService Is Nothing Then
            entityDailyStockService = IoC.Resolve(Of IEntityDailyStockBalanceRepository)()
        End If
        Dim result As Boolean = entityDailyStockService.UpdateLastBusinessDay(entityId, lastBusinessDay)

        ' During data initialization the cached entry is kept, so a cached record can still show
        ' the old date until it expires or is evicted elsewhere.
        If Not dataInitialization Then ServiceCache.RemoveEntityDailyStockBalanceSpecific(entityId)

        Return result

    End Function

    Public Shared Function UpdateLastSentBusinessDayWithCache(entityId As Long, lastSentBusinessDay As Date,
                                                      entityDailyStockService As IEntityDailyStockBalanceRepository,
                                                      dataInitialization As Boolean) As Boolean

        If entityDailyStockService Is Nothing Then
            entityDailyStockService = IoC.Resolve(Of IEntityDailyStockBalanceRepository)()
        End If
        Dim result As Boolean = entityDailyStockService.UpdateLastSentBusinessDay(entityId, lastSentBusinessDay)

        ' Follows the same rule as the last-business-day update: the cache entry is left in place
        ' while dataInitialization is True.
        If Not dataInitialization Then ServiceCache.RemoveEntityDailyStockBalanceSpecific(entityId)

        Return result

    End Function

    Public Shared Sub ClearEntityDailyStockBalanceCacheSpecific(ByVal entityId As Long)
        Dim foundStockBalanceEntityItemCache As IDictionary(Of Long, EntityDailyStockBalance) = ServiceCache.GetEntityDailyStockBalanceCache("")
        If foundStockBalanceEntityItemCache IsNot Nothing Then
            ' The cast assumes the cached dictionary is the ThreadSafeDictionary that
            ' SelectUsingCache creates; any other IDictionary type would fail here.
            DirectCast(foundStockBalanceEntityItemCache, ThreadSafeDictionary(Of Long, EntityDailyStockBalance)).TryRemoveSafe(entityId)
        End If
    End Sub

    Public Shared Sub RemoveEntityDailyStockBalanceCache(ByVal entityId As Long)
        ServiceCache.RemoveEntityDailyStockBalanceSpecific(entityId)
    End Sub

    ''' <summary>
    ''' This instance adapter passes Nothing as the repository, so the shared methods always resolve
    ''' one from the container.
    ''' </summary>
    Public Class EntityDailyStockBalanceWrapper
        Implements IEntityDailyStockBalanceService

        Public Sub RemoveEntityDailyStockBalanceCache(entityID As Long) Implements IEntityDailyStockBalanceService.RemoveEntityDailyStockBalanceCache
            EntityDailyStockBalanceService.RemoveEntityDailyStockBalanceCache(entityID)
        End Sub

        Public Function UpdateLastBusinessDayWithCache(entityId As Long, lastBusinessDay As Date, dataInitialization As Boolean) As Boolean Implements IEntityDailyStockBalanceService.UpdateLastBusinessDayWithCache
            Return EntityDailyStockBalanceService.UpdateLastBusinessDayWithCache(entityId, lastBusinessDay, Nothing, dataInitialization)
        End Function
    End Class

End Class
