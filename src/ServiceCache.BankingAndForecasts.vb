' Typed wrappers give several business datasets a place in one shared cache: ingredient combos,
' inventory movement items, cash KPIs and deposit lists, float counts, forecasting adjustments, a
' store forecast date and banking settings. Each method pairs a fixed CacheKeys member with the
' optional extra argument through MakeCacheKey. It then hands that key and a type argument to the
' shared generic Get, Insert, Add or Remove helper. The class keeps no state of its own, so every
' entry lives in whatever store those helpers share. Each Remove method sends the composed key to
' SendClearCacheMessageToServerManager before it removes the entry locally.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Cash
Imports Brinofen.BusinessObjects.InventoryMovement
Imports Item = Brinofen.BusinessObjects.InventoryMovement.Item
Imports System.Web
Imports System.Web.Caching

Partial Public Class ServiceCache

    '<#-- #Combo# -->  
    Public Shared Function GetComboCache(Optional ByVal extra As String = "") As IDictionary(Of Long, IngredientsCache)
        ' Reads the combo dictionary, keyed by Long, from the entry named by CacheKeys.ComboCache
        ' and extra. The type argument given to Get must match the type the entry was inserted
        ' with. Pass the same extra that was used when inserting, because the key is built only
        ' from these two inputs.
        Return [Get](Of IDictionary(Of Long, IngredientsCache))(MakeCacheKey(CacheKeys.ComboCache, extra))
    End Function

    ''' <summary>
    ''' Removal does two things with one key: it sends the key to the server manager, then removes
    ''' the entry locally and returns the removed dictionary. For example, RemoveComboCache("7")
    ''' builds the key once from ComboCache and "7", so the message and the local removal name the
    ''' same entry.
    ''' </summary>
    Public Shared Function RemoveComboCache(Optional ByVal extra As String = "") As IDictionary(Of Long, IngredientsCache)
        Dim cacheKey As String = MakeCacheKey(CacheKeys.ComboCache, extra)
        ' The message goes out before the local Remove, so the key is sent even when nothing is
        ' cached here under it.
        SendClearCacheMessageToServerManager(cacheKey)
        Return Remove(Of IDictionary(Of Long, IngredientsCache))(cacheKey)
    End Function

    ''' <summary>
    ''' This is the simplest overload. Only the key and value reach the Insert helper, so no
    ''' dependency, expiration, priority or callback is supplied from this layer.
    ''' </summary>
    Public Shared Sub InsertComboCache(ByVal value As IDictionary(Of Long, IngredientsCache), Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, IngredientsCache))(MakeCacheKey(CacheKeys.ComboCache, extra), value)
    End Sub

    ''' <summary>
    ''' This overload adds a CacheDependency. In System.Web.Caching a dependency evicts its entry
    ''' when the watched source changes, and one CacheDependency instance can be attached to a
    ''' single cache item only. Create a fresh one for each insert.
    ''' </summary>
    Public Shared Sub InsertComboCache(ByVal value As IDictionary(Of Long, IngredientsCache), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, IngredientsCache))(MakeCacheKey(CacheKeys.ComboCache, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Absolute and sliding expirations are passed together. System.Web.Caching accepts only one of
    ''' them as active, so pair a date with Cache.NoSlidingExpiration, or a span with
    ''' Cache.NoAbsoluteExpiration. For example, Now.AddMinutes(30) with NoSlidingExpiration expires
    ''' the entry 30 minutes after insertion, no matter how often it is read.
    ''' </summary>
    Public Shared Sub InsertComboCache(ByVal value As IDictionary(Of Long, IngredientsCache), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, IngredientsCache))(MakeCacheKey(CacheKeys.ComboCache, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' This is the full overload. CacheItemPriority orders eviction under memory pressure.
    ''' CacheItemRemovedCallback receives the key, the value and the removal reason when
    ''' System.Web.Caching drops the entry. The combo group has no Add counterpart, so this is the
    ''' most detailed way to store combos.
    ''' </summary>
    Public Shared Sub InsertComboCache(ByVal value As IDictionary(Of Long, IngredientsCache), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, IngredientsCache))(MakeCacheKey(CacheKeys.ComboCache, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
    '<#-- #Inventory Movement# -->  
    Public Shared Function AddInventoryMovementItemCache(ByVal value As IDictionary(Of Long, Item), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As IDictionary(Of Long, Item)
        ' Only the Add form returns a value: whatever the Add helper reports for this key. There
        ' is no shorter Add overload, so callers must supply the dependency, both expirations, the
        ' priority and the callback.
        Return Add(Of IDictionary(Of Long, Item))(MakeCacheKey(CacheKeys.InventoryMovementItemCache, extra), value, dependencies,
                                                  absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Item here is the InventoryMovement.Item alias from the imports, so the dictionary holds that
    ''' type keyed by Long. The same extra used on insert must be passed to read it back.
    ''' </summary>
    Public Shared Function GetInventoryMovementItemCache(Optional ByVal extra As String = "") As IDictionary(Of Long, Item)
        Return [Get](Of IDictionary(Of Long, Item))(MakeCacheKey(CacheKeys.InventoryMovementItemCache, extra))
    End Function

    ''' <summary>
    ''' This uses the same notify-then-remove order as the combo removal and returns the removed
    ''' dictionary to the caller.
    ''' </summary>
    Public Shared Function RemoveInventoryMovementItemCache(Optional ByVal extra As String = "") As IDictionary(Of Long, Item)
        ' The key is built once and reused for both steps. The broadcast and the local removal
        ' therefore cannot address different entries.
        Dim cacheKey As String = MakeCacheKey(CacheKeys.InventoryMovementItemCache, extra)
        SendClearCacheMessageToServerManager(cacheKey)
        Return Remove(Of IDictionary(Of Long, Item))(cacheKey)
    End Function

    ''' <summary>
    ''' The inventory Insert overloads mirror the combo set one for one and differ only in the
    ''' CacheKeys member and the value type. A signature change in one group usually calls for the
    ''' same change in every group.
    ''' </summary>
    Public Shared Sub InsertInventoryMovementItemCache(ByVal value As IDictionary(Of Long, Item), Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, Item))(MakeCacheKey(CacheKeys.InventoryMovementItemCache, extra), value)
    End Sub

    ''' <summary>
    ''' Same as the one-argument insert, plus a dependency that is passed through unchanged. Give
    ''' each insert its own CacheDependency instance.
    ''' </summary>
    Public Shared Sub InsertInventoryMovementItemCache(ByVal value As IDictionary(Of Long, Item), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, Item))(MakeCacheKey(CacheKeys.InventoryMovementItemCache, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' The expiration pair is passed through unchanged, so set only one of absolute or sliding
    ''' expiration as active.
    ''' </summary>
    Public Shared Sub InsertInventoryMovementItemCache(ByVal value As IDictionary(Of Long, Item), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, Item))(MakeCacheKey(CacheKeys.InventoryMovementItemCache, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' The priority and removal callback reach the Insert helper as given. A callback that touches
    ''' this cache again runs during removal of this very key.
    ''' </summary>
    Public Shared Sub InsertInventoryMovementItemCache(ByVal value As IDictionary(Of Long, Item), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, Item))(MakeCacheKey(CacheKeys.InventoryMovementItemCache, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
    '<#-- #Cash# -->  
    Public Shared Function AddControlInfoKpis(ByVal value As IDictionary(Of String, ControlInfoList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As IDictionary(Of String, ControlInfoList)
        ' Control-info KPI lists are keyed by String, unlike the Long-keyed combo and inventory
        ' dictionaries. The cache key is still only CacheKeys.ControlInfoKpis plus extra, so
        ' separate dictionaries need separate extra values.
        Return Add(Of IDictionary(Of String, ControlInfoList))(MakeCacheKey(CacheKeys.ControlInfoKpis, extra), value, dependencies,
                                                  absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the String-keyed KPI dictionary stored under ControlInfoKpis and extra. The type
    ''' argument must match what was inserted.
    ''' </summary>
    Public Shared Function GetControlInfoKpis(Optional ByVal extra As String = "") As IDictionary(Of String, ControlInfoList)
        Return [Get](Of IDictionary(Of String, ControlInfoList))(MakeCacheKey(CacheKeys.ControlInfoKpis, extra))
    End Function

    ''' <summary>
    ''' This removes the KPI dictionary everywhere the server manager relays the key, as well as
    ''' locally, and returns the local value that was removed.
    ''' </summary>
    Public Shared Function RemoveControlInfoKpis(Optional ByVal extra As String = "") As IDictionary(Of String, ControlInfoList)
        Dim cacheKey As String = MakeCacheKey(CacheKeys.ControlInfoKpis, extra)
        SendClearCacheMessageToServerManager(cacheKey)
        Return Remove(Of IDictionary(Of String, ControlInfoList))(cacheKey)
    End Function

    ''' <summary>
    ''' The basic KPI insert passes no dependency or expiration. Inserting again with the same extra
    ''' replaces the earlier dictionary under that key.
    ''' </summary>
    Public Shared Sub InsertControlInfoKpis(ByVal value As IDictionary(Of String, ControlInfoList), Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, ControlInfoList))(MakeCacheKey(CacheKeys.ControlInfoKpis, extra), value)
    End Sub

    ''' <summary>
    ''' A dependency-bound KPI insert. When the dependency changes, the whole dictionary under this
    ''' key goes at once, not single entries in it.
    ''' </summary>
    Public Shared Sub InsertControlInfoKpis(ByVal value As IDictionary(Of String, ControlInfoList), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, ControlInfoList))(MakeCacheKey(CacheKeys.ControlInfoKpis, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' A KPI insert with expirations. For example, TimeSpan.FromMinutes(5) as the sliding value
    ''' with Cache.NoAbsoluteExpiration keeps the entry while it is read at least every five
    ''' minutes.
    ''' </summary>
    Public Shared Sub InsertControlInfoKpis(ByVal value As IDictionary(Of String, ControlInfoList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, ControlInfoList))(MakeCacheKey(CacheKeys.ControlInfoKpis, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' This full KPI overload is the only Insert form here that can register a removal callback for
    ''' this key.
    ''' </summary>
    Public Shared Sub InsertControlInfoKpis(ByVal value As IDictionary(Of String, ControlInfoList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, ControlInfoList))(MakeCacheKey(CacheKeys.ControlInfoKpis, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
    '<#-- #CashDepositFinancial# -->  
    Public Shared Function AddCashDepositFinancialKpis(ByVal value As IDictionary(Of String, CashDepositFinancialList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As IDictionary(Of String, CashDepositFinancialList)
        ' Cash deposit financial KPIs use their own CacheKeys member. They never collide with the
        ' control-info KPIs, even when both are keyed by the same String values and the same
        ' extra.
        Return Add(Of IDictionary(Of String, CashDepositFinancialList))(MakeCacheKey(CacheKeys.CashDepositFinancialKpis, extra), value, dependencies,
                                                  absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the deposit financial dictionary for CashDepositFinancialKpis and extra, cast to the
    ''' String-keyed type named here.
    ''' </summary>
    Public Shared Function GetCashDepositFinancialKpis(Optional ByVal extra As String = "") As IDictionary(Of String, CashDepositFinancialList)
        Return [Get](Of IDictionary(Of String, CashDepositFinancialList))(MakeCacheKey(CacheKeys.CashDepositFinancialKpis, extra))
    End Function

    ''' <summary>
    ''' Notifies with the composed key first, then removes the local copy and returns it.
    ''' </summary>
    Public Shared Function RemoveCashDepositFinancialKpis(Optional ByVal extra As String = "") As IDictionary(Of String, CashDepositFinancialList)
        Dim cacheKey As String = MakeCacheKey(CacheKeys.CashDepositFinancialKpis, extra)
        SendClearCacheMessageToServerManager(cacheKey)
        Return Remove(Of IDictionary(Of String, CashDepositFinancialList))(cacheKey)
    End Function

    ''' <summary>
    ''' The plain deposit insert stores the dictionary under the composed key with nothing but the
    ''' key and value.
    ''' </summary>
    Public Shared Sub InsertCashDepositFinancialKpis(ByVal value As IDictionary(Of String, CashDepositFinancialList), Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, CashDepositFinancialList))(MakeCacheKey(CacheKeys.CashDepositFinancialKpis, extra), value)
    End Sub

    ''' <summary>
    ''' Adds a dependency. Eviction by that dependency drops the whole deposit dictionary for this
    ''' extra.
    ''' </summary>
    Public Shared Sub InsertCashDepositFinancialKpis(ByVal value As IDictionary(Of String, CashDepositFinancialList), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, CashDepositFinancialList))(MakeCacheKey(CacheKeys.CashDepositFinancialKpis, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Adds an absolute date and a sliding span. At most one of them may be active.
    ''' </summary>
    Public Shared Sub InsertCashDepositFinancialKpis(ByVal value As IDictionary(Of String, CashDepositFinancialList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, CashDepositFinancialList))(MakeCacheKey(CacheKeys.CashDepositFinancialKpis, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Adds priority and a removal callback. The callback is told why the entry left the cache.
    ''' </summary>
    Public Shared Sub InsertCashDepositFinancialKpis(ByVal value As IDictionary(Of String, CashDepositFinancialList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, CashDepositFinancialList))(MakeCacheKey(CacheKeys.CashDepositFinancialKpis, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
    '<#-- #ForecastingAdjustmentInfo# -->  
    Public Shared Function AddForecastingAdjustmentInfo(ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.Projections.ForecastingAdjustmentInfo), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.Projections.ForecastingAdjustmentInfo)
        ' ForecastingAdjustmentInfo is written with its full namespace throughout this group,
        ' because Brinofen.BusinessObjects.Projections is not among the file's imports.
        Return Add(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.ForecastingAdjustmentInfo))(MakeCacheKey(CacheKeys.ForecastingAdjustmentInfo, extra), value, dependencies,
                                                  absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the String-keyed forecasting adjustments stored under ForecastingAdjustmentInfo and
    ''' extra.
    ''' </summary>
    Public Shared Function GetForecastingAdjustmentInfo(Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.Projections.ForecastingAdjustmentInfo)
        Return [Get](Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.ForecastingAdjustmentInfo))(MakeCacheKey(CacheKeys.ForecastingAdjustmentInfo, extra))
    End Function

    ''' <summary>
    ''' The same two-step clear applies to forecasting adjustments: broadcast the key, then remove
    ''' and return the local dictionary.
    ''' </summary>
    Public Shared Function RemoveForecastingAdjustmentInfo(Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.Projections.ForecastingAdjustmentInfo)
        Dim cacheKey As String = MakeCacheKey(CacheKeys.ForecastingAdjustmentInfo, extra)
        SendClearCacheMessageToServerManager(cacheKey)
        Return Remove(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.ForecastingAdjustmentInfo))(cacheKey)
    End Function

    ''' <summary>
    ''' This stores adjustments with only key and value. No dependency, expiration, priority or
    ''' callback is passed here.
    ''' </summary>
    Public Shared Sub InsertForecastingAdjustmentInfo(ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.Projections.ForecastingAdjustmentInfo), Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.ForecastingAdjustmentInfo))(MakeCacheKey(CacheKeys.ForecastingAdjustmentInfo, extra), value)
    End Sub

    ''' <summary>
    ''' A dependency-bound insert of the adjustments dictionary. Each call needs its own
    ''' CacheDependency instance.
    ''' </summary>
    Public Shared Sub InsertForecastingAdjustmentInfo(ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.Projections.ForecastingAdjustmentInfo), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.ForecastingAdjustmentInfo))(MakeCacheKey(CacheKeys.ForecastingAdjustmentInfo, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Expiration parameters are passed through unchanged. Pair a date with
    ''' Cache.NoSlidingExpiration or a span with Cache.NoAbsoluteExpiration.
    ''' </summary>
    Public Shared Sub InsertForecastingAdjustmentInfo(ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.Projections.ForecastingAdjustmentInfo), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.ForecastingAdjustmentInfo))(MakeCacheKey(CacheKeys.ForecastingAdjustmentInfo, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' The full form also passes the priority and removal callback for the adjustments entry.
    ''' </summary>
    Public Shared Sub InsertForecastingAdjustmentInfo(ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.Projections.ForecastingAdjustmentInfo), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.ForecastingAdjustmentInfo))(MakeCacheKey(CacheKeys.ForecastingAdjustmentInfo, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
    '<#-- #TransactionCashDepositList# -->  
    Public Shared Function AddTransactionCashDepositList(ByVal value As IDictionary(Of String, TransactionCashDepositList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As IDictionary(Of String, TransactionCashDepositList)
        ' Transaction cash deposit lists get their own key, separate from the deposit financial
        ' KPIs, even though both come from the Cash namespace.
        Return Add(Of IDictionary(Of String, TransactionCashDepositList))(MakeCacheKey(CacheKeys.TransactionCashDepositList, extra), value, dependencies,
                                                  absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Reads the transaction deposit dictionary for TransactionCashDepositList and extra.
    ''' </summary>
    Public Shared Function GetTransactionCashDepositList(Optional ByVal extra As String = "") As IDictionary(Of String, TransactionCashDepositList)
        Return [Get](Of IDictionary(Of String, TransactionCashDepositList))(MakeCacheKey(CacheKeys.TransactionCashDepositList, extra))
    End Function

    ''' <summary>
    ''' Broadcasts the key, then removes the transaction deposit dictionary locally and returns it.
    ''' </summary>
    Public Shared Function RemoveTransactionCashDepositList(Optional ByVal extra As String = "") As IDictionary(Of String, TransactionCashDepositList)
        Dim cacheKey As String = MakeCacheKey(CacheKeys.TransactionCashDepositList, extra)
        SendClearCacheMessageToServerManager(cacheKey)
        Return Remove(Of IDictionary(Of String, TransactionCashDepositList))(cacheKey)
    End Function

    ''' <summary>
    ''' The basic transaction deposit insert passes only key and value.
    ''' </summary>
    Public Shared Sub InsertTransactionCashDepositList(ByVal value As IDictionary(Of String, TransactionCashDepositList), Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, TransactionCashDepositList))(MakeCacheKey(CacheKeys.TransactionCashDepositList, extra), value)
    End Sub

    ''' <summary>
    ''' Dependency-bound transaction deposit insert.
    ''' </summary>
    Public Shared Sub InsertTransactionCashDepositList(ByVal value As IDictionary(Of String, TransactionCashDepositList), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, TransactionCashDepositList))(MakeCacheKey(CacheKeys.TransactionCashDepositList, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Transaction deposit insert with both expiration parameters. Only one may be active.
    ''' </summary>
    Public Shared Sub InsertTransactionCashDepositList(ByVal value As IDictionary(Of String, TransactionCashDepositList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, TransactionCashDepositList))(MakeCacheKey(CacheKeys.TransactionCashDepositList, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' The full transaction deposit insert, with priority and a removal callback.
    ''' </summary>
    Public Shared Sub InsertTransactionCashDepositList(ByVal value As IDictionary(Of String, TransactionCashDepositList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, TransactionCashDepositList))(MakeCacheKey(CacheKeys.TransactionCashDepositList, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
    '<#-- #FloatCountList# -->  
    Public Shared Function AddFloatCountList(ByVal value As IDictionary(Of String, FloatCountList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As IDictionary(Of String, FloatCountList)
        ' Float count lists follow the same pattern, with their own CacheKeys member and
        ' String-keyed values.
        Return Add(Of IDictionary(Of String, FloatCountList))(MakeCacheKey(CacheKeys.FloatCountList, extra), value, dependencies,
                                                  absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Reads float counts for FloatCountList and extra. The same extra given at insert time is
    ''' required.
    ''' </summary>
    Public Shared Function GetFloatCountList(Optional ByVal extra As String = "") As IDictionary(Of String, FloatCountList)
        Return [Get](Of IDictionary(Of String, FloatCountList))(MakeCacheKey(CacheKeys.FloatCountList, extra))
    End Function

    ''' <summary>
    ''' For example, RemoveFloatCountList("42") builds one key from FloatCountList and "42". It
    ''' sends that key, then removes and returns the matching local dictionary.
    ''' </summary>
    Public Shared Function RemoveFloatCountList(Optional ByVal extra As String = "") As IDictionary(Of String, FloatCountList)
        Dim cacheKey As String = MakeCacheKey(CacheKeys.FloatCountList, extra)
        SendClearCacheMessageToServerManager(cacheKey)
        Return Remove(Of IDictionary(Of String, FloatCountList))(cacheKey)
    End Function

    ''' <summary>
    ''' The plain float count insert passes only key and value.
    ''' </summary>
    Public Shared Sub InsertFloatCountList(ByVal value As IDictionary(Of String, FloatCountList), Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, FloatCountList))(MakeCacheKey(CacheKeys.FloatCountList, extra), value)
    End Sub

    ''' <summary>
    ''' Float count insert with a dependency that is passed through unchanged.
    ''' </summary>
    Public Shared Sub InsertFloatCountList(ByVal value As IDictionary(Of String, FloatCountList), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, FloatCountList))(MakeCacheKey(CacheKeys.FloatCountList, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Float count insert with the absolute and sliding expiration pair.
    ''' </summary>
    Public Shared Sub InsertFloatCountList(ByVal value As IDictionary(Of String, FloatCountList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, FloatCountList))(MakeCacheKey(CacheKeys.FloatCountList, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' The full float count insert, with priority and removal callback.
    ''' </summary>
    Public Shared Sub InsertFloatCountList(ByVal value As IDictionary(Of String, FloatCountList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, FloatCountList))(MakeCacheKey(CacheKeys.FloatCountList, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
    '<#-- #Date# -->  
    Public Shared Function AddStoreForecast(ByVal value As Date?, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As Date?
        ' Unlike every other group, the value is a single Nullable(Of Date), not a dictionary.
        ' Add, Get and Remove all return Date?, so callers check HasValue before reading Value.
        Return Add(Of Date?)(MakeCacheKey(CacheKeys.StoreForecast, extra), value, dependencies,
                                                  absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Reads the store forecast date for StoreForecast and extra. The type argument is Date? to
    ''' match what the inserts store.
    ''' </summary>
    Public Shared Function GetStoreForecast(Optional ByVal extra As String = "") As Date?
        Return [Get](Of Date?)(MakeCacheKey(CacheKeys.StoreForecast, extra))
    End Function

    ''' <summary>
    ''' Broadcasts the StoreForecast key, then removes the local date and returns it as Date?.
    ''' </summary>
    Public Shared Function RemoveStoreForecast(Optional ByVal extra As String = "") As Date?
        Dim cacheKey As String = MakeCacheKey(CacheKeys.StoreForecast, extra)
        SendClearCacheMessageToServerManager(cacheKey)
        Return Remove(Of Date?)(cacheKey)
    End Function

    ''' <summary>
    ''' The inserted value may be a Date? without a value. The type argument stays Date?, so Get and
    ''' Insert agree on the stored type.
    ''' </summary>
    Public Shared Sub InsertStoreForecast(ByVal value As Date?, Optional ByVal extra As String = "")
        Insert(Of Date?)(MakeCacheKey(CacheKeys.StoreForecast, extra), value)
    End Sub

    ''' <summary>
    ''' Store forecast insert with a dependency.
    ''' </summary>
    Public Shared Sub InsertStoreForecast(ByVal value As Date?, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of Date?)(MakeCacheKey(CacheKeys.StoreForecast, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Store forecast insert with expirations. For a date that changes daily, an absolute
    ''' expiration at the next day's start with Cache.NoSlidingExpiration is the usual pairing.
    ''' </summary>
    Public Shared Sub InsertStoreForecast(ByVal value As Date?, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of Date?)(MakeCacheKey(CacheKeys.StoreForecast, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    Public Shared Sub InsertStoreForecast(ByVal value As Date?, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ' The full store forecast insert, with priority and removal callback.
        Insert(Of Date?)(MakeCacheKey(CacheKeys.StoreForecast, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
    '<#-- #BankingSettings# -->  
    Public Shared Function AddBankingSettings(ByVal value As IDictionary(Of Long, BankingSettings), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As IDictionary(Of Long, BankingSettings)
        ' Banking settings are keyed by Long. Like the other Add forms, this one needs all six
        ' cache parameters and returns what the Add helper reports.
        Return Add(Of IDictionary(Of Long, BankingSettings))(MakeCacheKey(CacheKeys.BankingSettings, extra), value, dependencies,
                                                  absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Reads the banking settings dictionary for BankingSettings and extra.
    ''' </summary>
    Public Shared Function GetBankingSettings(Optional ByVal extra As String = "") As IDictionary(Of Long, BankingSettings)
        Return [Get](Of IDictionary(Of Long, BankingSettings))(MakeCacheKey(CacheKeys.BankingSettings, extra))
    End Function

    ''' <summary>
    ''' Broadcasts the key, then removes the local banking settings and returns them.
    ''' </summary>
    Public Shared Function RemoveBankingSettings(Optional ByVal extra As String = "") As IDictionary(Of Long, BankingSettings)
        Dim cacheKey As String = MakeCacheKey(CacheKeys.BankingSettings, extra)
        SendClearCacheMessageToServerManager(cacheKey)
        Return Remove(Of IDictionary(Of Long, BankingSettings))(cacheKey)
    End Function

    ''' <summary>
    ''' The plain banking settings insert passes only key and value.
    ''' </summary>
    Public Shared Sub InsertBankingSettings(ByVal value As IDictionary(Of Long, BankingSettings), Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, BankingSettings))(MakeCacheKey(CacheKeys.BankingSettings, extra), value)
    End Sub

    ''' <summary>
    ''' Banking settings insert with a dependency. Each call needs its own CacheDependency instance.
    ''' </summary>
    Public Shared Sub InsertBankingSettings(ByVal value As IDictionary(Of Long, BankingSettings), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, BankingSettings))(MakeCacheKey(CacheKeys.BankingSettings, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' The banking group stops at the expiration overload and has no Insert taking priority and a
    ''' removal callback. Callers that need those must use AddBankingSettings.
    ''' </summary>
    Public Shared Sub InsertBankingSettings(ByVal value As IDictionary(Of Long, BankingSettings), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, BankingSettings))(MakeCacheKey(CacheKeys.BankingSettings, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub
End Class
