' Typed wrappers over this class's generic Add, Get, Remove and Insert helpers for a fixed set of
' cached items, such as date-keyed period data, tax values, translations, entity status, polling
' info, custom functions, the default culture and control ids. Each member builds its key from a
' CacheKeys member and the optional extra text through MakeCacheKey and fixes the value type as
' the generic argument, so under Option Strict callers get the stored type back without casts.
' Each Remove member sends a clear-cache message for the key before dropping the local entry.
' Insert, Get and Remove calls for one entry must pass the same extra text.
Option Strict On
Imports System.Web.Caching
Imports System.Collections.Generic
Imports Brinofen.Common
Imports Brinofen.BusinessObjects
Imports Brinofen.Configuration
Imports System.Data
Partial Public Class ServiceCache

    ''' <summary>
    ''' Stores a ConfigurationSettingCache with a dependency and no expiration or priority options.
    ''' This item has only Insert overloads here, not the Add, Get and Remove members the other
    ''' items get. Passing no extra sends the empty string to MakeCacheKey.
    ''' </summary>
    Public Shared Sub InsertConfigurationSettings(ByVal value As Brinofen.BusinessObjects.ConfigurationSettingCache, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        ' The generic argument is the concrete ConfigurationSettingCache type, not a dictionary,
        ' so Insert receives the object exactly as the caller built it.
        Insert(Of ConfigurationSettingCache)(MakeCacheKey(ServiceCache.CacheKeys.ConfigurationSettings, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Same entry as the first overload, with absolute and sliding expiration also passed through
    ''' unchanged. Because extra is the last optional parameter, callers that want a suffix must
    ''' supply both expiration values first, or name the argument.
    ''' </summary>
    Public Shared Sub InsertConfigurationSettings(ByVal value As Brinofen.BusinessObjects.ConfigurationSettingCache, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of ConfigurationSettingCache)(MakeCacheKey(ServiceCache.CacheKeys.ConfigurationSettings, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Fullest overload for configuration settings; it also forwards the System.Web.Caching
    ''' priority and the CacheItemRemovedCallback, so the callback the caller supplies is the only
    ''' removal notification this wrapper adds.
    ''' </summary>
    Public Shared Sub InsertConfigurationSettings(ByVal value As Brinofen.BusinessObjects.ConfigurationSettingCache, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of ConfigurationSettingCache)(MakeCacheKey(ServiceCache.CacheKeys.ConfigurationSettings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ''' <summary>
    ''' Adds the date-to-DataSet map under the PeriodsByDate key with every cache option, returning
    ''' whatever Add(Of T) returns. The result is typed as the dictionary, so callers can use it
    ''' directly without CType.
    ''' </summary>
    Public Shared Function AddPeriodsByDate(ByVal value As IDictionary(Of Date, DataSet), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As IDictionary(Of Date, DataSet)
        Return Add(Of IDictionary(Of Date, DataSet))(MakeCacheKey(ServiceCache.CacheKeys.PeriodsByDate, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Reads the PeriodsByDate entry typed as IDictionary(Of Date, DataSet). For example, after
    ''' InsertPeriodsByDate(map, "s1"), GetPeriodsByDate("s1") passes the same CacheKeys member and
    ''' extra text as the insert, while GetPeriodsByDate() passes "" and so does not.
    ''' </summary>
    Public Shared Function GetPeriodsByDate(Optional ByVal extra As String = "") As IDictionary(Of Date, DataSet)
        Return [Get](Of IDictionary(Of Date, DataSet))(MakeCacheKey(ServiceCache.CacheKeys.PeriodsByDate, extra))
    End Function

    ''' <summary>
    ''' Clears the PeriodsByDate entry in two steps and returns the result of the local Remove(Of
    ''' T), typed as the dictionary.
    ''' </summary>
    Public Shared Function RemovePeriodsByDate(Optional ByVal extra As String = "") As IDictionary(Of Date, DataSet)
        ' The key is computed once and reused so the message and the local removal name exactly
        ' the same entry.
        Dim key As String = MakeCacheKey(ServiceCache.CacheKeys.PeriodsByDate, extra)
        ' Sent before the local removal; if this call throws, the exception leaves the method and
        ' the local entry stays in place. The flag is False and both remaining arguments are
        ' Nothing in every Remove member of this file.
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
        Return Remove(Of IDictionary(Of Date, DataSet))(key)
    End Function

    ''' <summary>
    ''' Simplest overload: only the key and the map go to Insert, so any default dependency,
    ''' expiration or priority comes from that helper.
    ''' </summary>
    Public Shared Sub InsertPeriodsByDate(ByVal value As IDictionary(Of Date, DataSet), Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Date, DataSet))(MakeCacheKey(ServiceCache.CacheKeys.PeriodsByDate, extra), value)
    End Sub

    ''' <summary>
    ''' Adds a CacheDependency to the plain insert; the dependency object is handed on as given.
    ''' </summary>
    Public Shared Sub InsertPeriodsByDate(ByVal value As IDictionary(Of Date, DataSet), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Date, DataSet))(MakeCacheKey(ServiceCache.CacheKeys.PeriodsByDate, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Forwards absolute and sliding expiration along with the dependency; values are passed
    ''' straight through without checks here.
    ''' </summary>
    Public Shared Sub InsertPeriodsByDate(ByVal value As IDictionary(Of Date, DataSet), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Date, DataSet))(MakeCacheKey(ServiceCache.CacheKeys.PeriodsByDate, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Passes every option Insert accepts, including priority and removal callback, for the
    ''' date-to-DataSet map.
    ''' </summary>
    Public Shared Sub InsertPeriodsByDate(ByVal value As IDictionary(Of Date, DataSet), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Date, DataSet))(MakeCacheKey(ServiceCache.CacheKeys.PeriodsByDate, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ''' <summary>
    ''' Adds a date-to-PeriodDetail map under its own PeriodDetailByDate key, separate from the
    ''' DataSet map above even though both are keyed by Date.
    ''' </summary>
    Public Shared Function AddPeriodDetailByDate(ByVal value As IDictionary(Of Date, PeriodDetail), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As IDictionary(Of Date, PeriodDetail)
        Return Add(Of IDictionary(Of Date, PeriodDetail))(MakeCacheKey(ServiceCache.CacheKeys.PeriodDetailByDate, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Reads the PeriodDetailByDate entry; with no argument it passes "" as extra, which matches
    ''' entries stored by overloads that also omitted extra.
    ''' </summary>
    Public Shared Function GetPeriodDetailByDate(Optional ByVal extra As String = "") As IDictionary(Of Date, PeriodDetail)
        Return [Get](Of IDictionary(Of Date, PeriodDetail))(MakeCacheKey(ServiceCache.CacheKeys.PeriodDetailByDate, extra))
    End Function

    ''' <summary>
    ''' Same send-then-remove order as the other Remove members, here for the PeriodDetailByDate
    ''' key.
    ''' </summary>
    Public Shared Function RemovePeriodDetailByDate(Optional ByVal extra As String = "") As IDictionary(Of Date, PeriodDetail)
        ' Computed once so both following calls use one identical key string.
        Dim key As String = MakeCacheKey(ServiceCache.CacheKeys.PeriodDetailByDate, extra)
        ' Message first, local removal second; reversing them would drop the local copy even when
        ' sending fails.
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
        Return Remove(Of IDictionary(Of Date, PeriodDetail))(key)
    End Function

    ''' <summary>
    ''' Key-and-value-only insert of the PeriodDetail map.
    ''' </summary>
    Public Shared Sub InsertPeriodDetailByDate(ByVal value As IDictionary(Of Date, PeriodDetail), Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Date, PeriodDetail))(MakeCacheKey(ServiceCache.CacheKeys.PeriodDetailByDate, extra), value)
    End Sub

    ''' <summary>
    ''' PeriodDetail map insert with a dependency forwarded as given.
    ''' </summary>
    Public Shared Sub InsertPeriodDetailByDate(ByVal value As IDictionary(Of Date, PeriodDetail), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Date, PeriodDetail))(MakeCacheKey(ServiceCache.CacheKeys.PeriodDetailByDate, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' PeriodDetail map insert with dependency plus absolute and sliding expiration.
    ''' </summary>
    Public Shared Sub InsertPeriodDetailByDate(ByVal value As IDictionary(Of Date, PeriodDetail), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Date, PeriodDetail))(MakeCacheKey(ServiceCache.CacheKeys.PeriodDetailByDate, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' PeriodDetail map insert with every option, including the removal callback.
    ''' </summary>
    Public Shared Sub InsertPeriodDetailByDate(ByVal value As IDictionary(Of Date, PeriodDetail), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Date, PeriodDetail))(MakeCacheKey(ServiceCache.CacheKeys.PeriodDetailByDate, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ''' <summary>
    ''' Adds the Long-to-Double map under the TaxCodesByEntity key and returns the typed result of
    ''' Add(Of T).
    ''' </summary>
    Public Shared Function AddTaxCodesByEntity(ByVal value As IDictionary(Of Long, Double), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As IDictionary(Of Long, Double)
        Return Add(Of IDictionary(Of Long, Double))(MakeCacheKey(ServiceCache.CacheKeys.TaxCodesByEntity, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the TaxCodesByEntity map typed as IDictionary(Of Long, Double). For example,
    ''' InsertTaxCodesByEntity(map) followed by GetTaxCodesByEntity() passes
    ''' CacheKeys.TaxCodesByEntity and "" both times.
    ''' </summary>
    Public Shared Function GetTaxCodesByEntity(Optional ByVal extra As String = "") As IDictionary(Of Long, Double)
        Return [Get](Of IDictionary(Of Long, Double))(MakeCacheKey(ServiceCache.CacheKeys.TaxCodesByEntity, extra))
    End Function

    ''' <summary>
    ''' Send-then-remove for the tax map; the returned value comes only from the local Remove(Of T).
    ''' </summary>
    Public Shared Function RemoveTaxCodesByEntity(Optional ByVal extra As String = "") As IDictionary(Of Long, Double)
        ' Built once for both the message and the local removal.
        Dim key As String = MakeCacheKey(ServiceCache.CacheKeys.TaxCodesByEntity, extra)
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
        Return Remove(Of IDictionary(Of Long, Double))(key)
    End Function

    ''' <summary>
    ''' Plain insert of the tax map with no cache options.
    ''' </summary>
    Public Shared Sub InsertTaxCodesByEntity(ByVal value As IDictionary(Of Long, Double), Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, Double))(MakeCacheKey(ServiceCache.CacheKeys.TaxCodesByEntity, extra), value)
    End Sub

    ''' <summary>
    ''' Tax map insert with a dependency.
    ''' </summary>
    Public Shared Sub InsertTaxCodesByEntity(ByVal value As IDictionary(Of Long, Double), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, Double))(MakeCacheKey(ServiceCache.CacheKeys.TaxCodesByEntity, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Tax map insert with dependency and both expiration values.
    ''' </summary>
    Public Shared Sub InsertTaxCodesByEntity(ByVal value As IDictionary(Of Long, Double), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, Double))(MakeCacheKey(ServiceCache.CacheKeys.TaxCodesByEntity, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Tax map insert with every option forwarded.
    ''' </summary>
    Public Shared Sub InsertTaxCodesByEntity(ByVal value As IDictionary(Of Long, Double), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, Double))(MakeCacheKey(ServiceCache.CacheKeys.TaxCodesByEntity, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ''' <summary>
    ''' Adds the text-keyed PolledDataTranslation map under the UndefinedItems key. The signature
    ''' spells out the namespace while the generic argument uses the short name; both name the same
    ''' type through the Brinofen.BusinessObjects import.
    ''' </summary>
    Public Shared Function AddUndefinedItems(ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.PolledDataTranslation), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.PolledDataTranslation)
        Return Add(Of IDictionary(Of String, PolledDataTranslation))(MakeCacheKey(ServiceCache.CacheKeys.UndefinedItems, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Reads the UndefinedItems map typed by text key; the same extra text used at insert time is
    ''' needed to reach that entry.
    ''' </summary>
    Public Shared Function GetUndefinedItems(Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.PolledDataTranslation)
        Return [Get](Of IDictionary(Of String, PolledDataTranslation))(MakeCacheKey(ServiceCache.CacheKeys.UndefinedItems, extra))
    End Function

    ''' <summary>
    ''' Send-then-remove for the UndefinedItems key, returning the local result typed as the
    ''' translation map.
    ''' </summary>
    Public Shared Function RemoveUndefinedItems(Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.PolledDataTranslation)
        ' One key string shared by the message and the removal.
        Dim key As String = MakeCacheKey(ServiceCache.CacheKeys.UndefinedItems, extra)
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
        Return Remove(Of IDictionary(Of String, PolledDataTranslation))(key)
    End Function

    ''' <summary>
    ''' Plain insert of the translation map.
    ''' </summary>
    Public Shared Sub InsertUndefinedItems(ByVal value As IDictionary(Of String, PolledDataTranslation), Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, PolledDataTranslation))(MakeCacheKey(ServiceCache.CacheKeys.UndefinedItems, extra), value)
    End Sub

    ''' <summary>
    ''' Translation map insert with a dependency.
    ''' </summary>
    Public Shared Sub InsertUndefinedItems(ByVal value As IDictionary(Of String, PolledDataTranslation), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, PolledDataTranslation))(MakeCacheKey(ServiceCache.CacheKeys.UndefinedItems, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Translation map insert with dependency and both expiration values.
    ''' </summary>
    Public Shared Sub InsertUndefinedItems(ByVal value As IDictionary(Of String, PolledDataTranslation), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, PolledDataTranslation))(MakeCacheKey(ServiceCache.CacheKeys.UndefinedItems, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Translation map insert with every option forwarded.
    ''' </summary>
    Public Shared Sub InsertUndefinedItems(ByVal value As IDictionary(Of String, PolledDataTranslation), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, PolledDataTranslation))(MakeCacheKey(ServiceCache.CacheKeys.UndefinedItems, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ''' <summary>
    ''' Adds the Long-to-EntityAndStatus map under the EntityAndStatus key; the CacheKeys member and
    ''' the value type share that name.
    ''' </summary>
    Public Shared Function AddEntityAndStatus(ByVal value As IDictionary(Of Long, EntityAndStatus), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As IDictionary(Of Long, EntityAndStatus)
        Return Add(Of IDictionary(Of Long, EntityAndStatus))(MakeCacheKey(ServiceCache.CacheKeys.EntityAndStatus, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Reads the EntityAndStatus map, typed by Long key, for the given extra text.
    ''' </summary>
    Public Shared Function GetEntityAndStatus(Optional ByVal extra As String = "") As IDictionary(Of Long, EntityAndStatus)
        Return [Get](Of IDictionary(Of Long, EntityAndStatus))(MakeCacheKey(ServiceCache.CacheKeys.EntityAndStatus, extra))
    End Function

    ''' <summary>
    ''' Send-then-remove for the EntityAndStatus key.
    ''' </summary>
    Public Shared Function RemoveEntityAndStatus(Optional ByVal extra As String = "") As IDictionary(Of Long, EntityAndStatus)
        ' Computed once and reused by both following calls.
        Dim key As String = MakeCacheKey(ServiceCache.CacheKeys.EntityAndStatus, extra)
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
        Return Remove(Of IDictionary(Of Long, EntityAndStatus))(key)
    End Function

    ''' <summary>
    ''' Plain insert of the entity status map.
    ''' </summary>
    Public Shared Sub InsertEntityAndStatus(ByVal value As IDictionary(Of Long, EntityAndStatus), Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, EntityAndStatus))(MakeCacheKey(ServiceCache.CacheKeys.EntityAndStatus, extra), value)
    End Sub

    ''' <summary>
    ''' Entity status map insert with a dependency.
    ''' </summary>
    Public Shared Sub InsertEntityAndStatus(ByVal value As IDictionary(Of Long, EntityAndStatus), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, EntityAndStatus))(MakeCacheKey(ServiceCache.CacheKeys.EntityAndStatus, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Entity status map insert with dependency and both expiration values.
    ''' </summary>
    Public Shared Sub InsertEntityAndStatus(ByVal value As IDictionary(Of Long, EntityAndStatus), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, EntityAndStatus))(MakeCacheKey(ServiceCache.CacheKeys.EntityAndStatus, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Entity status map insert with every option forwarded.
    ''' </summary>
    Public Shared Sub InsertEntityAndStatus(ByVal value As IDictionary(Of Long, EntityAndStatus), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, EntityAndStatus))(MakeCacheKey(ServiceCache.CacheKeys.EntityAndStatus, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ''' <summary>
    ''' Adds the Long-to-SalesItemPollingInfo map under the SalesItemPollingInfo key with all cache
    ''' options.
    ''' </summary>
    Public Shared Function AddSalesItemPollingInfo(ByVal value As IDictionary(Of Long, SalesItemPollingInfo), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As IDictionary(Of Long, SalesItemPollingInfo)
        Return Add(Of IDictionary(Of Long, SalesItemPollingInfo))(MakeCacheKey(ServiceCache.CacheKeys.SalesItemPollingInfo, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Reads the SalesItemPollingInfo map typed by Long key.
    ''' </summary>
    Public Shared Function GetSalesItemPollingInfo(Optional ByVal extra As String = "") As IDictionary(Of Long, SalesItemPollingInfo)
        Return [Get](Of IDictionary(Of Long, SalesItemPollingInfo))(MakeCacheKey(ServiceCache.CacheKeys.SalesItemPollingInfo, extra))
    End Function

    ''' <summary>
    ''' Send-then-remove for the SalesItemPollingInfo key.
    ''' </summary>
    Public Shared Function RemoveSalesItemPollingInfo(Optional ByVal extra As String = "") As IDictionary(Of Long, SalesItemPollingInfo)
        ' Shared by the message and the local removal.
        Dim key As String = MakeCacheKey(ServiceCache.CacheKeys.SalesItemPollingInfo, extra)
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
        Return Remove(Of IDictionary(Of Long, SalesItemPollingInfo))(key)
    End Function

    ''' <summary>
    ''' Plain insert of the polling info map.
    ''' </summary>
    Public Shared Sub InsertSalesItemPollingInfo(ByVal value As IDictionary(Of Long, SalesItemPollingInfo), Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, SalesItemPollingInfo))(MakeCacheKey(ServiceCache.CacheKeys.SalesItemPollingInfo, extra), value)
    End Sub

    ''' <summary>
    ''' Polling info map insert with a dependency.
    ''' </summary>
    Public Shared Sub InsertSalesItemPollingInfo(ByVal value As IDictionary(Of Long, SalesItemPollingInfo), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, SalesItemPollingInfo))(MakeCacheKey(ServiceCache.CacheKeys.SalesItemPollingInfo, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Polling info map insert with dependency and both expiration values.
    ''' </summary>
    Public Shared Sub InsertSalesItemPollingInfo(ByVal value As IDictionary(Of Long, SalesItemPollingInfo), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, SalesItemPollingInfo))(MakeCacheKey(ServiceCache.CacheKeys.SalesItemPollingInfo, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Polling info map insert with every option forwarded.
    ''' </summary>
    Public Shared Sub InsertSalesItemPollingInfo(ByVal value As IDictionary(Of Long, SalesItemPollingInfo), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, SalesItemPollingInfo))(MakeCacheKey(ServiceCache.CacheKeys.SalesItemPollingInfo, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ''' <summary>
    ''' Adds the text-keyed POSCustomFunctionList map under the POSCustomFunctions key.
    ''' </summary>
    Public Shared Function AddPOSCustomFunctions(ByVal value As IDictionary(Of String, POSCustomFunctionList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As IDictionary(Of String, POSCustomFunctionList)
        Return Add(Of IDictionary(Of String, POSCustomFunctionList))(MakeCacheKey(ServiceCache.CacheKeys.POSCustomFunctions, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Reads the POSCustomFunctions map typed by text key.
    ''' </summary>
    Public Shared Function GetPOSCustomFunctions(Optional ByVal extra As String = "") As IDictionary(Of String, POSCustomFunctionList)
        Return [Get](Of IDictionary(Of String, POSCustomFunctionList))(MakeCacheKey(ServiceCache.CacheKeys.POSCustomFunctions, extra))
    End Function

    ''' <summary>
    ''' Send-then-remove for the POSCustomFunctions key.
    ''' </summary>
    Public Shared Function RemovePOSCustomFunctions(Optional ByVal extra As String = "") As IDictionary(Of String, POSCustomFunctionList)
        ' One key for both steps below.
        Dim key As String = MakeCacheKey(ServiceCache.CacheKeys.POSCustomFunctions, extra)
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
        Return Remove(Of IDictionary(Of String, POSCustomFunctionList))(key)
    End Function

    ''' <summary>
    ''' Plain insert of the custom function map.
    ''' </summary>
    Public Shared Sub InsertPOSCustomFunctions(ByVal value As IDictionary(Of String, POSCustomFunctionList), Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, POSCustomFunctionList))(MakeCacheKey(ServiceCache.CacheKeys.POSCustomFunctions, extra), value)
    End Sub

    ''' <summary>
    ''' Custom function map insert with a dependency.
    ''' </summary>
    Public Shared Sub InsertPOSCustomFunctions(ByVal value As IDictionary(Of String, POSCustomFunctionList), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, POSCustomFunctionList))(MakeCacheKey(ServiceCache.CacheKeys.POSCustomFunctions, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Custom function map insert with dependency and both expiration values.
    ''' </summary>
    Public Shared Sub InsertPOSCustomFunctions(ByVal value As IDictionary(Of String, POSCustomFunctionList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, POSCustomFunctionList))(MakeCacheKey(ServiceCache.CacheKeys.POSCustomFunctions, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Custom function map insert with every option forwarded.
    ''' </summary>
    Public Shared Sub InsertPOSCustomFunctions(ByVal value As IDictionary(Of String, POSCustomFunctionList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, POSCustomFunctionList))(MakeCacheKey(ServiceCache.CacheKeys.POSCustomFunctions, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ''' <summary>
    ''' The one item in this file stored as a plain String rather than a dictionary, under the
    ''' SystemDefaultCulture key. Add(Of String) returns a String, so no conversion is needed under
    ''' Option Strict.
    ''' </summary>
    Public Shared Function AddSystemDefaultCulture(ByVal value As String, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As String
        Return Add(Of String)(MakeCacheKey(ServiceCache.CacheKeys.SystemDefaultCulture, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the cached culture text as String.
    ''' </summary>
    Public Shared Function GetSystemDefaultCulture(Optional ByVal extra As String = "") As String
        Return [Get](Of String)(MakeCacheKey(ServiceCache.CacheKeys.SystemDefaultCulture, extra))
    End Function

    ''' <summary>
    ''' Send-then-remove for the culture key, returning the local result as String.
    ''' </summary>
    Public Shared Function RemoveSystemDefaultCulture(Optional ByVal extra As String = "") As String
        ' Built once for the message and the removal.
        Dim key As String = MakeCacheKey(ServiceCache.CacheKeys.SystemDefaultCulture, extra)
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
        Return Remove(Of String)(key)
    End Function

    ''' <summary>
    ''' Plain insert of the culture text.
    ''' </summary>
    Public Shared Sub InsertSystemDefaultCulture(ByVal value As String, Optional ByVal extra As String = "")
        Insert(Of String)(MakeCacheKey(ServiceCache.CacheKeys.SystemDefaultCulture, extra), value)
    End Sub

    ''' <summary>
    ''' Culture text insert with a dependency.
    ''' </summary>
    Public Shared Sub InsertSystemDefaultCulture(ByVal value As String, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of String)(MakeCacheKey(ServiceCache.CacheKeys.SystemDefaultCulture, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Culture text insert with dependency and both expiration values.
    ''' </summary>
    Public Shared Sub InsertSystemDefaultCulture(ByVal value As String, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of String)(MakeCacheKey(ServiceCache.CacheKeys.SystemDefaultCulture, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Culture text insert with every option forwarded.
    ''' </summary>
    Public Shared Sub InsertSystemDefaultCulture(ByVal value As String, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of String)(MakeCacheKey(ServiceCache.CacheKeys.SystemDefaultCulture, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ''' <summary>
    ''' Adds the text-to-Long map under the ControlInfoByTitleTranslations key with all cache
    ''' options.
    ''' </summary>
    Public Shared Function AddControlInfoByTitleTranslations(ByVal value As IDictionary(Of String, Long), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As IDictionary(Of String, Long)
        Return Add(Of IDictionary(Of String, Long))(MakeCacheKey(ServiceCache.CacheKeys.ControlInfoByTitleTranslations, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Reads the ControlInfoByTitleTranslations map typed by text key.
    ''' </summary>
    Public Shared Function GetControlInfoByTitleTranslations(Optional ByVal extra As String = "") As IDictionary(Of String, Long)
        Return [Get](Of IDictionary(Of String, Long))(MakeCacheKey(ServiceCache.CacheKeys.ControlInfoByTitleTranslations, extra))
    End Function

    ''' <summary>
    ''' Send-then-remove for the ControlInfoByTitleTranslations key.
    ''' </summary>
    Public Shared Function RemoveControlInfoByTitleTranslations(Optional ByVal extra As String = "") As IDictionary(Of String, Long)
        ' Reused by both steps so they name one entry.
        Dim key As String = MakeCacheKey(ServiceCache.CacheKeys.ControlInfoByTitleTranslations, extra)
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
        Return Remove(Of IDictionary(Of String, Long))(key)
    End Function

    ''' <summary>
    ''' Plain insert of the title-to-id map.
    ''' </summary>
    Public Shared Sub InsertControlInfoByTitleTranslations(ByVal value As IDictionary(Of String, Long), Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, Long))(MakeCacheKey(ServiceCache.CacheKeys.ControlInfoByTitleTranslations, extra), value)
    End Sub

    ''' <summary>
    ''' Title-to-id map insert with a dependency.
    ''' </summary>
    Public Shared Sub InsertControlInfoByTitleTranslations(ByVal value As IDictionary(Of String, Long), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, Long))(MakeCacheKey(ServiceCache.CacheKeys.ControlInfoByTitleTranslations, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Title-to-id map insert with dependency and both expiration values. This item's Insert
    ''' overloads stop here, so an insert that needs a priority or removal callback goes through
    ''' AddControlInfoByTitleTranslations.
    ''' </summary>
    Public Shared Sub InsertControlInfoByTitleTranslations(ByVal value As IDictionary(Of String, Long), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, Long))(MakeCacheKey(ServiceCache.CacheKeys.ControlInfoByTitleTranslations, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

End Class
