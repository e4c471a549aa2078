' Typed accessors over a shared cache, covering legend tables, production settings, the production
' state engine, menu styles, entity and zone data, and fee data. Each accessor builds its key with
' MakeCacheKey from a fixed CacheKeys member plus the optional extra string, then calls the
' class's shared generic Add, [Get], Insert or Remove helper with the matching type argument. The
' Insert overloads forward more cache options at each step: the value alone, then dependencies,
' then absolute and sliding expiration, then priority and a removal callback. Add is offered only
' in the full-argument form and returns whatever the helper returns. Only the Remove accessors
' send anything outside the local cache: a clear-cache message carrying the key goes to the server
' manager first, and then the entry is removed locally. Nothing here rebuilds a value on a miss,
' so callers of a Get accessor must repopulate the entry themselves with Insert or Add.
Imports System.Web.Caching
Imports System.Web.UI.HtmlControls
Imports Brinofen.BusinessObjects
Imports Brinofen.MessageQueuing.Queues

Partial Public Class ServiceCache

    ''' <summary>
    ''' Removal takes two steps. First a clear-cache message for the key goes to the server manager,
    ''' then the local entry is removed and the removed value is returned as HtmlTable. The Insert
    ''' accessors below send no message, so this accessor is the only one for this key that reaches
    ''' the server manager.
    ''' </summary>
    Public Shared Function RemoveFulfillmentOrderLegendTable(Optional ByVal extra As String = "") As HtmlTable
        ' The key is computed once and reused for both the message and the local removal, so both
        ' steps always name the same entry. Passing a different extra than was used on insert
        ' builds the key from different inputs and targets a different entry.
        Dim key As String = MakeCacheKey(CacheKeys.FulfillmentOrderLegendTable, extra)
        ' This call runs before the local removal. If it throws, the exception propagates and the
        ' local entry is never removed. Every Remove accessor here passes the same False, Nothing
        ' and MxQueueType.None, so their messages differ only by key.
        SendClearCacheMessageToServerManager(key, False, Nothing, MxQueueType.None)
        ' Returns what the shared Remove helper yields for this key, with the type argument fixing
        ' the result as HtmlTable.
        Return Remove(Of HtmlTable)(key)
    End Function

    ''' <summary>
    ''' Shortest Insert form. Only the key and the value reach the helper, so dependencies,
    ''' expirations, priority and the callback are whatever that helper overload applies by default.
    ''' </summary>
    Public Shared Sub InsertFulfillmentOrderLegendTable(ByVal value As HtmlTable, Optional ByVal extra As String = "")
        Insert(Of HtmlTable)(MakeCacheKey(CacheKeys.FulfillmentOrderLegendTable, extra), value)
    End Sub

    ''' <summary>
    ''' Also forwards a CacheDependency, passed through untouched. The optional extra comes last, so
    ''' callers that want it with this overload must also supply the dependency argument, even if it
    ''' is Nothing.
    ''' </summary>
    Public Shared Sub InsertFulfillmentOrderLegendTable(ByVal value As HtmlTable, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of HtmlTable)(MakeCacheKey(CacheKeys.FulfillmentOrderLegendTable, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Also forwards absolute and sliding expiration exactly as given. These are the standard
    ''' System.Web.Caching argument types, and how the two are combined is left to the shared
    ''' helper.
    ''' </summary>
    Public Shared Sub InsertFulfillmentOrderLegendTable(ByVal value As HtmlTable, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of HtmlTable)(MakeCacheKey(CacheKeys.FulfillmentOrderLegendTable, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Full Insert form, which also forwards the priority and the removal callback. Like every
    ''' Insert accessor, it sends no clear-cache message.
    ''' </summary>
    Public Shared Sub InsertFulfillmentOrderLegendTable(ByVal value As HtmlTable, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of HtmlTable)(MakeCacheKey(CacheKeys.FulfillmentOrderLegendTable, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ''' <summary>
    ''' Add exists only with every option supplied. Its result comes straight from the shared Add
    ''' helper, so what it holds when the key already has an entry depends on that helper; check it
    ''' before treating the return as the value just passed in.
    ''' </summary>
    Public Shared Function AddFulfillmentOrderDetailLegendTable(ByVal value As HtmlTable, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As HtmlTable
        Return Add(Of HtmlTable)(MakeCacheKey(CacheKeys.FulfillmentOrderDetailLegendTable, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Written [Get] because Get is a Visual Basic keyword, and the brackets let the shared helper
    ''' of that name be called. A call with no argument builds the key from the default extra, so it
    ''' reaches an entry stored with extra "x" only if MakeCacheKey gives both inputs the same
    ''' string.
    ''' </summary>
    Public Shared Function GetFulfillmentOrderDetailLegendTable(Optional ByVal extra As String = "") As HtmlTable
        Return [Get](Of HtmlTable)(MakeCacheKey(CacheKeys.FulfillmentOrderDetailLegendTable, extra))
    End Function

    Public Shared Function RemoveFulfillmentOrderDetailLegendTable(Optional ByVal extra As String = "") As HtmlTable
        ' The key is built once, as in the other Remove accessors, so the message and the local
        ' removal always agree on the entry.
        Dim key As String = MakeCacheKey(CacheKeys.FulfillmentOrderDetailLegendTable, extra)
        ' The server manager is told before the local entry goes, so a failure here leaves the
        ' local detail legend table cached.
        SendClearCacheMessageToServerManager(key, False, Nothing, MxQueueType.None)
        Return Remove(Of HtmlTable)(key)
    End Function

    ''' <summary>
    ''' The four detail-table Insert overloads mirror the order-legend ones above, but use
    ''' CacheKeys.FulfillmentOrderDetailLegendTable. The two tables never share an entry, even with
    ''' equal extra values.
    ''' </summary>
    Public Shared Sub InsertFulfillmentOrderDetailLegendTable(ByVal value As HtmlTable, Optional ByVal extra As String = "")
        Insert(Of HtmlTable)(MakeCacheKey(CacheKeys.FulfillmentOrderDetailLegendTable, extra), value)
    End Sub

    Public Shared Sub InsertFulfillmentOrderDetailLegendTable(ByVal value As HtmlTable, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of HtmlTable)(MakeCacheKey(CacheKeys.FulfillmentOrderDetailLegendTable, extra), value, dependencies)
    End Sub

    Public Shared Sub InsertFulfillmentOrderDetailLegendTable(ByVal value As HtmlTable, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of HtmlTable)(MakeCacheKey(CacheKeys.FulfillmentOrderDetailLegendTable, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Full-argument Insert for the detail table. It forwards the same seven cache arguments that
    ''' AddFulfillmentOrderDetailLegendTable passes to Add.
    ''' </summary>
    Public Shared Sub InsertFulfillmentOrderDetailLegendTable(ByVal value As HtmlTable, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of HtmlTable)(MakeCacheKey(CacheKeys.FulfillmentOrderDetailLegendTable, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ''' <summary>
    ''' Production settings use the same accessor set, keyed by CacheKeys.ProductionSetting. For
    ''' example, InsertProductionSetting(s, "7") followed by GetProductionSetting("7") builds both
    ''' keys from the pair (ProductionSetting, "7") and so reaches the same entry.
    ''' GetProductionSetting() builds its key from the pair (ProductionSetting, "") instead.
    ''' </summary>
    Public Shared Function AddProductionSetting(ByVal value As ProductionSetting, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As ProductionSetting
        Return Add(Of ProductionSetting)(MakeCacheKey(CacheKeys.ProductionSetting, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the helper's result typed as ProductionSetting. No loading or fallback happens here.
    ''' </summary>
    Public Shared Function GetProductionSetting(Optional ByVal extra As String = "") As ProductionSetting
        Return [Get](Of ProductionSetting)(MakeCacheKey(CacheKeys.ProductionSetting, extra))
    End Function

    ''' <summary>
    ''' Follows the same sequence as the other Remove accessors: build the key, notify the server
    ''' manager, remove locally, return the removed value.
    ''' </summary>
    Public Shared Function RemoveProductionSetting(Optional ByVal extra As String = "") As ProductionSetting
        Dim key As String = MakeCacheKey(CacheKeys.ProductionSetting, extra)
        SendClearCacheMessageToServerManager(key, False, Nothing, MxQueueType.None)
        Return Remove(Of ProductionSetting)(key)
    End Function

    ''' <summary>
    ''' The four ProductionSetting Insert overloads differ only in how many cache options they
    ''' forward. All of them end in the same key for the same extra, so a later call replaces
    ''' through the same key regardless of which overload stored the earlier value.
    ''' </summary>
    Public Shared Sub InsertProductionSetting(ByVal value As ProductionSetting, Optional ByVal extra As String = "")
        Insert(Of ProductionSetting)(MakeCacheKey(CacheKeys.ProductionSetting, extra), value)
    End Sub

    Public Shared Sub InsertProductionSetting(ByVal value As ProductionSetting, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of ProductionSetting)(MakeCacheKey(CacheKeys.ProductionSetting, extra), value, dependencies)
    End Sub

    Public Shared Sub InsertProductionSetting(ByVal value As ProductionSetting, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of ProductionSetting)(MakeCacheKey(CacheKeys.ProductionSetting, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    Public Shared Sub InsertProductionSetting(ByVal value As ProductionSetting, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of ProductionSetting)(MakeCacheKey(CacheKeys.ProductionSetting, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ''' <summary>
    ''' StateEngine is written with its full namespace because no Imports brings in
    ''' RENVATEC.Utilities. Every accessor for this key uses the same fully qualified type argument.
    ''' </summary>
    Public Shared Function AddProductionStateEngine(ByVal value As RENVATEC.Utilities.StateEngine, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As RENVATEC.Utilities.StateEngine
        Return Add(Of RENVATEC.Utilities.StateEngine)(MakeCacheKey(CacheKeys.ProductionStateEngine, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' The type argument given to [Get] matches the one used by the Insert and Add accessors for
    ''' CacheKeys.ProductionStateEngine, so reads and writes for this key all agree on its type.
    ''' </summary>
    Public Shared Function GetProductionStateEngine(Optional ByVal extra As String = "") As RENVATEC.Utilities.StateEngine
        Return [Get](Of RENVATEC.Utilities.StateEngine)(MakeCacheKey(CacheKeys.ProductionStateEngine, extra))
    End Function

    ''' <summary>
    ''' Removing the state engine notifies the server manager with the key before dropping the local
    ''' entry, exactly as the other Remove accessors do.
    ''' </summary>
    Public Shared Function RemoveProductionStateEngine(Optional ByVal extra As String = "") As RENVATEC.Utilities.StateEngine
        Dim key As String = MakeCacheKey(CacheKeys.ProductionStateEngine, extra)
        SendClearCacheMessageToServerManager(key, False, Nothing, MxQueueType.None)
        Return Remove(Of RENVATEC.Utilities.StateEngine)(key)
    End Function

    ''' <summary>
    ''' The StateEngine Insert overloads forward the value with progressively more cache options, in
    ''' the same order as every other family in this class.
    ''' </summary>
    Public Shared Sub InsertProductionStateEngine(ByVal value As RENVATEC.Utilities.StateEngine, Optional ByVal extra As String = "")
        Insert(Of RENVATEC.Utilities.StateEngine)(MakeCacheKey(CacheKeys.ProductionStateEngine, extra), value)
    End Sub

    Public Shared Sub InsertProductionStateEngine(ByVal value As RENVATEC.Utilities.StateEngine, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of RENVATEC.Utilities.StateEngine)(MakeCacheKey(CacheKeys.ProductionStateEngine, extra), value, dependencies)
    End Sub

    Public Shared Sub InsertProductionStateEngine(ByVal value As RENVATEC.Utilities.StateEngine, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of RENVATEC.Utilities.StateEngine)(MakeCacheKey(CacheKeys.ProductionStateEngine, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    Public Shared Sub InsertProductionStateEngine(ByVal value As RENVATEC.Utilities.StateEngine, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of RENVATEC.Utilities.StateEngine)(MakeCacheKey(CacheKeys.ProductionStateEngine, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ''' <summary>
    ''' Production order legend tables are another HtmlTable family. They are kept apart from the
    ''' two fulfillment legend tables only by their CacheKeys member, since all three families share
    ''' the value type.
    ''' </summary>
    Public Shared Function AddProductionOrderLegendTable(ByVal value As HtmlTable, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As HtmlTable
        Return Add(Of HtmlTable)(MakeCacheKey(CacheKeys.ProductionOrderLegendTable, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Same HtmlTable type as the fulfillment getters, so calling the wrong getter compiles but
    ''' reads the wrong key.
    ''' </summary>
    Public Shared Function GetProductionOrderLegendTable(Optional ByVal extra As String = "") As HtmlTable
        Return [Get](Of HtmlTable)(MakeCacheKey(CacheKeys.ProductionOrderLegendTable, extra))
    End Function

    ''' <summary>
    ''' Builds the key once and sends the clear-cache message before the local removal, as in every
    ''' Remove accessor in this class.
    ''' </summary>
    Public Shared Function RemoveProductionOrderLegendTable(Optional ByVal extra As String = "") As HtmlTable
        Dim key As String = MakeCacheKey(CacheKeys.ProductionOrderLegendTable, extra)
        SendClearCacheMessageToServerManager(key, False, Nothing, MxQueueType.None)
        Return Remove(Of HtmlTable)(key)
    End Function

    ''' <summary>
    ''' The four Insert overloads for CacheKeys.ProductionOrderLegendTable follow the same
    ''' progression as the other families.
    ''' </summary>
    Public Shared Sub InsertProductionOrderLegendTable(ByVal value As HtmlTable, Optional ByVal extra As String = "")
        Insert(Of HtmlTable)(MakeCacheKey(CacheKeys.ProductionOrderLegendTable, extra), value)
    End Sub

    Public Shared Sub InsertProductionOrderLegendTable(ByVal value As HtmlTable, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of HtmlTable)(MakeCacheKey(CacheKeys.ProductionOrderLegendTable, extra), value, dependencies)
    End Sub

    Public Shared Sub InsertProductionOrderLegendTable(ByVal value As HtmlTable, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of HtmlTable)(MakeCacheKey(CacheKeys.ProductionOrderLegendTable, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    Public Shared Sub InsertProductionOrderLegendTable(ByVal value As HtmlTable, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of HtmlTable)(MakeCacheKey(CacheKeys.ProductionOrderLegendTable, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ''' <summary>
    ''' Menu styles are cached as one MenuStyleCollection per key, so any extra value gives a
    ''' separate collection entry.
    ''' </summary>
    Public Shared Function AddMenuStyles(ByVal value As MenuStyleCollection, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As MenuStyleCollection
        Return Add(Of MenuStyleCollection)(MakeCacheKey(CacheKeys.MenuStyles, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the stored MenuStyleCollection for this key, with no rebuild on a miss.
    ''' </summary>
    Public Shared Function GetMenuStyles(Optional ByVal extra As String = "") As MenuStyleCollection
        Return [Get](Of MenuStyleCollection)(MakeCacheKey(CacheKeys.MenuStyles, extra))
    End Function

    ''' <summary>
    ''' Removal notifies the server manager before removing locally, so a failure in the
    ''' notification leaves the styles cached.
    ''' </summary>
    Public Shared Function RemoveMenuStyles(Optional ByVal extra As String = "") As MenuStyleCollection
        Dim key As String = MakeCacheKey(CacheKeys.MenuStyles, extra)
        SendClearCacheMessageToServerManager(key, False, Nothing, MxQueueType.None)
        Return Remove(Of MenuStyleCollection)(key)
    End Function

    ''' <summary>
    ''' The MenuStyles Insert overloads forward the value with progressively more cache options, as
    ''' elsewhere in this class.
    ''' </summary>
    Public Shared Sub InsertMenuStyles(ByVal value As MenuStyleCollection, Optional ByVal extra As String = "")
        Insert(Of MenuStyleCollection)(MakeCacheKey(CacheKeys.MenuStyles, extra), value)
    End Sub

    Public Shared Sub InsertMenuStyles(ByVal value As MenuStyleCollection, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of MenuStyleCollection)(MakeCacheKey(CacheKeys.MenuStyles, extra), value, dependencies)
    End Sub

    Public Shared Sub InsertMenuStyles(ByVal value As MenuStyleCollection, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of MenuStyleCollection)(MakeCacheKey(CacheKeys.MenuStyles, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    Public Shared Sub InsertMenuStyles(ByVal value As MenuStyleCollection, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of MenuStyleCollection)(MakeCacheKey(CacheKeys.MenuStyles, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ''' <summary>
    ''' The whole Dictionary(Of Long, EntityZoneList) is one cache entry. Nothing here acts on a
    ''' single Long key, so changing one entity's zones means replacing or removing the entire
    ''' dictionary.
    ''' </summary>
    Public Shared Function AddEntityZones(ByVal value As Dictionary(Of Long, EntityZoneList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As Dictionary(Of Long, EntityZoneList)
        Return Add(Of Dictionary(Of Long, EntityZoneList))(MakeCacheKey(CacheKeys.EntityZones, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the entire dictionary for this key. Lookups by Long happen in the caller, not in
    ''' this accessor.
    ''' </summary>
    Public Shared Function GetEntityZones(Optional ByVal extra As String = "") As Dictionary(Of Long, EntityZoneList)
        Return [Get](Of Dictionary(Of Long, EntityZoneList))(MakeCacheKey(CacheKeys.EntityZones, extra))
    End Function

    ''' <summary>
    ''' Clearing zones removes the whole dictionary and sends one clear-cache message for its single
    ''' key.
    ''' </summary>
    Public Shared Function RemoveEntityZones(Optional ByVal extra As String = "") As Dictionary(Of Long, EntityZoneList)
        Dim key As String = MakeCacheKey(CacheKeys.EntityZones, extra)
        SendClearCacheMessageToServerManager(key, False, Nothing, MxQueueType.None)
        Return Remove(Of Dictionary(Of Long, EntityZoneList))(key)
    End Function

    ''' <summary>
    ''' Inserting replaces the dictionary as a unit through the same key; no merging with an
    ''' existing dictionary happens here.
    ''' </summary>
    Public Shared Sub InsertEntityZones(ByVal value As Dictionary(Of Long, EntityZoneList), Optional ByVal extra As String = "")
        Insert(Of Dictionary(Of Long, EntityZoneList))(MakeCacheKey(CacheKeys.EntityZones, extra), value)
    End Sub

    Public Shared Sub InsertEntityZones(ByVal value As Dictionary(Of Long, EntityZoneList), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of Dictionary(Of Long, EntityZoneList))(MakeCacheKey(CacheKeys.EntityZones, extra), value, dependencies)
    End Sub

    Public Shared Sub InsertEntityZones(ByVal value As Dictionary(Of Long, EntityZoneList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of Dictionary(Of Long, EntityZoneList))(MakeCacheKey(CacheKeys.EntityZones, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    Public Shared Sub InsertEntityZones(ByVal value As Dictionary(Of Long, EntityZoneList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of Dictionary(Of Long, EntityZoneList))(MakeCacheKey(CacheKeys.EntityZones, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ''' <summary>
    ''' The key for an Entity is built from the fixed CacheKeys.Entity and extra alone. Holding
    ''' several Entity objects at once therefore depends entirely on callers passing distinct extra
    ''' values.
    ''' </summary>
    Public Shared Function AddEntity(ByVal value As Entity, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As Entity
        Return Add(Of Entity)(MakeCacheKey(CacheKeys.Entity, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the Entity stored for this key, typed by the [Get] type argument.
    ''' </summary>
    Public Shared Function GetEntity(Optional ByVal extra As String = "") As Entity
        Return [Get](Of Entity)(MakeCacheKey(CacheKeys.Entity, extra))
    End Function

    ''' <summary>
    ''' Removes the Entity for this extra after notifying the server manager with the same key.
    ''' </summary>
    Public Shared Function RemoveEntity(Optional ByVal extra As String = "") As Entity
        Dim key As String = MakeCacheKey(CacheKeys.Entity, extra)
        SendClearCacheMessageToServerManager(key, False, Nothing, MxQueueType.None)
        Return Remove(Of Entity)(key)
    End Function

    ''' <summary>
    ''' The four Entity Insert overloads end in the same key for the same extra, whatever options
    ''' they forward.
    ''' </summary>
    Public Shared Sub InsertEntity(ByVal value As Entity, Optional ByVal extra As String = "")
        Insert(Of Entity)(MakeCacheKey(CacheKeys.Entity, extra), value)
    End Sub

    Public Shared Sub InsertEntity(ByVal value As Entity, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of Entity)(MakeCacheKey(CacheKeys.Entity, extra), value, dependencies)
    End Sub

    Public Shared Sub InsertEntity(ByVal value As Entity, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of Entity)(MakeCacheKey(CacheKeys.Entity, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    Public Shared Sub InsertEntity(ByVal value As Entity, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of Entity)(MakeCacheKey(CacheKeys.Entity, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ''' <summary>
    ''' Fee settings are keyed by CacheKeys.FeeSetting and follow the same Add, Get, Remove and
    ''' Insert pattern as the production settings above.
    ''' </summary>
    Public Shared Function AddFeeSetting(ByVal value As FeeSetting, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As FeeSetting
        Return Add(Of FeeSetting)(MakeCacheKey(CacheKeys.FeeSetting, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    Public Shared Function GetFeeSetting(Optional ByVal extra As String = "") As FeeSetting
        Return [Get](Of FeeSetting)(MakeCacheKey(CacheKeys.FeeSetting, extra))
    End Function

    ''' <summary>
    ''' Notification comes first and local removal second, matching every other Remove accessor.
    ''' </summary>
    Public Shared Function RemoveFeeSetting(Optional ByVal extra As String = "") As FeeSetting
        Dim key As String = MakeCacheKey(CacheKeys.FeeSetting, extra)
        SendClearCacheMessageToServerManager(key, False, Nothing, MxQueueType.None)
        Return Remove(Of FeeSetting)(key)
    End Function

    ''' <summary>
    ''' The four FeeSetting Insert overloads differ only in how many cache options they forward.
    ''' </summary>
    Public Shared Sub InsertFeeSetting(ByVal value As FeeSetting, Optional ByVal extra As String = "")
        Insert(Of FeeSetting)(MakeCacheKey(CacheKeys.FeeSetting, extra), value)
    End Sub

    Public Shared Sub InsertFeeSetting(ByVal value As FeeSetting, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of FeeSetting)(MakeCacheKey(CacheKeys.FeeSetting, extra), value, dependencies)
    End Sub

    Public Shared Sub InsertFeeSetting(ByVal value As FeeSetting, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of FeeSetting)(MakeCacheKey(CacheKeys.FeeSetting, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    Public Shared Sub InsertFeeSetting(ByVal value As FeeSetting, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of FeeSetting)(MakeCacheKey(CacheKeys.FeeSetting, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ''' <summary>
    ''' An EntityFeeList is stored whole under one key, separated from the FeeSetting entry by its
    ''' CacheKeys member.
    ''' </summary>
    Public Shared Function AddEntityFeeList(ByVal value As EntityFeeList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As EntityFeeList
        Return Add(Of EntityFeeList)(MakeCacheKey(CacheKeys.EntityFeeList, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    Public Shared Function GetEntityFeeList(Optional ByVal extra As String = "") As EntityFeeList
        Return [Get](Of EntityFeeList)(MakeCacheKey(CacheKeys.EntityFeeList, extra))
    End Function

    ''' <summary>
    ''' Removing the fee list sends its key to the server manager, then removes and returns the
    ''' local value.
    ''' </summary>
    Public Shared Function RemoveEntityFeeList(Optional ByVal extra As String = "") As EntityFeeList
        Dim key As String = MakeCacheKey(CacheKeys.EntityFeeList, extra)
        SendClearCacheMessageToServerManager(key, False, Nothing, MxQueueType.None)
        Return Remove(Of EntityFeeList)(key)
    End Function

    ''' <summary>
    ''' The EntityFeeList Insert overloads follow the same progression of forwarded cache options.
    ''' </summary>
    Public Shared Sub InsertEntityFeeList(ByVal value As EntityFeeList, Optional ByVal extra As String = "")
        Insert(Of EntityFeeList)(MakeCacheKey(CacheKeys.EntityFeeList, extra), value)
    End Sub

    Public Shared Sub InsertEntityFeeList(ByVal value As EntityFeeList, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of EntityFeeList)(MakeCacheKey(CacheKeys.EntityFeeList, extra), value, dependencies)
    End Sub

    Public Shared Sub InsertEntityFeeList(ByVal value As EntityFeeList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of EntityFeeList)(MakeCacheKey(CacheKeys.EntityFeeList, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    Public Shared Sub InsertEntityFeeList(ByVal value As EntityFeeList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of EntityFeeList)(MakeCacheKey(CacheKeys.EntityFeeList, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ''' <summary>
    ''' The CacheKeys member is named FeeApplyObjectControlInfo while the stored type is
    ''' FeeApplyObjectControlInfoList. Searching by the key name finds every accessor for this
    ''' entry.
    ''' </summary>
    Public Shared Function AddFeeApplyObjectControlInfo(ByVal value As FeeApplyObjectControlInfoList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As FeeApplyObjectControlInfoList
        Return Add(Of FeeApplyObjectControlInfoList)(MakeCacheKey(CacheKeys.FeeApplyObjectControlInfo, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the stored FeeApplyObjectControlInfoList for this key. The type argument matches the
    ''' one on the Add and Insert accessors for the same key.
    ''' </summary>
    Public Shared Function GetFeeApplyObjectControlInfo(Optional ByVal extra As String = "") As FeeApplyObjectControlInfoList
        Return [Get](Of FeeApplyObjectControlInfoList)(MakeCacheKey(CacheKeys.FeeApplyObjectControlInfo, extra))
    End Function

    ''' <summary>
    ''' Same notify-then-remove sequence as the other Remove accessors, typed as
    ''' FeeApplyObjectControlInfoList.
    ''' </summary>
    Public Shared Function RemoveFeeApplyObjectControlInfo(Optional ByVal extra As String = "") As FeeApplyObjectControlInfoList
        Dim key As String = MakeCacheKey(CacheKeys.FeeApplyObjectControlInfo, extra)
        SendClearCacheMessageToServerManager(key, False, Nothing, MxQueueType.None)
        Return Remove(Of FeeApplyObjectControlInfoList)(key)
    End Function

    ''' <summary>
    ''' Forwards only the key and the value, like the other shortest Insert forms.
    ''' </summary>
    Public Shared Sub InsertFeeApplyObjectControlInfo(ByVal value As FeeApplyObjectControlInfoList, Optional ByVal extra As String = "")
        Insert(Of FeeApplyObjectControlInfoList)(MakeCacheKey(CacheKeys.FeeApplyObjectControlInfo, extra), value)
    End Sub

    Public Shared Sub InsertFeeApplyObjectControlInfo(ByVal value As FeeApplyObjectControlInfoList, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of FeeApplyObjectControlInfoList)(MakeCacheKey(CacheKeys.FeeApplyObjectControlInfo, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' This five-argument overload, with dependencies and both expirations, is the longest Insert
    ''' form for this key. Callers that also need a priority or a removal callback have to use
    ''' AddFeeApplyObjectControlInfo.
    ''' </summary>
    Public Shared Sub InsertFeeApplyObjectControlInfo(ByVal value As FeeApplyObjectControlInfoList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of FeeApplyObjectControlInfoList)(MakeCacheKey(CacheKeys.FeeApplyObjectControlInfo, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

End Class
