' Gives typed access to eleven kinds of locale, fiscal and reference data held through
' ServiceCache: fiscal years, resource and localisation maps, customisation sets, a database name,
' time zones, currencies, units of measure, cash-up settings, entity cultures and bank accounts.
' Each accessor builds its key by calling MakeCacheKey with a fixed CacheKeys member and the
' caller's optional extra string. It then hands that key to the matching generic ServiceCache
' member, fixing the value type for that kind. Removal is the only path with a second step: it
' sends a clear-cache message for the same key through SendClearCacheMessageToServerManager, then
' removes the entry locally. The Insert overloads form a ladder, starting with value alone and
' adding dependencies, then both expirations, then priority and a removal callback. The caching
' itself lives in the generic members, and the shared fields declared here serve the whole partial
' class.
Imports System.Globalization
Imports System.Web
Imports System.Web.Caching
Imports System.Collections
Imports System.Xml.Linq
Imports System.Data
Imports System.Collections.Generic
Imports System.Messaging

Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Loyalty
Imports RENVATEC.Utilities
Imports System.Web.UI
Imports Brinofen.Configuration
Imports Brinofen.MessageQueuing

Imports Brinofen.Forecasting.BusinessObjects
Imports Brinofen.Common.Interfaces
Imports Brinofen.Common

<CLSCompliant(False)>
Partial Public Class ServiceCache

#Region " Private Members "

    ''' <summary>
    ''' Being Shared, this is a single slot for the whole partial class and for every thread in the
    ''' application domain, not one per ServiceCache instance.
    ''' </summary>
    Private Shared _httpRuntime As HttpRuntime
    ''' <summary>
    ''' A plain Object that is assigned once in its initialiser, which makes it suitable as a
    ''' SyncLock target. Because it is Shared, all code in the partial class that locks on it
    ''' contends on one monitor.
    ''' </summary>
    Private Shared _lock As Object = New Object()

    ''' <summary>
    ''' Holds exactly one key string, written as a literal instead of being taken from a CacheKeys
    ''' member, unlike the forecasting list below.
    ''' </summary>
    Private Shared _stickyCacheKeys() As String =
        New String() {"Brinofen.Common.Serialization.XmlSerializers"}

    ''' <summary>
    ''' Lists the four forecasting entries by the ToString text of their CacheKeys members, so each
    ''' string matches whatever ToString yields for that member. A new forecasting key must be added
    ''' here too if code relies on this list to cover all of them.
    ''' </summary>
    Private Shared _allForecastingKeys() As String =
        New String() {CacheKeys.ForecastingAdjustmentInfo.ToString(), CacheKeys.SalesProjectionsPer15Min.ToString(), CacheKeys.SalesProjectionsPerDateRange.ToString(), CacheKeys.SalesProjectionsPerDay.ToString()}

#End Region
#Region " ManageFiscalYears "

    ''' <summary>
    ''' This is the full-option add for the fiscal-years DataSet. The dependencies, both
    ''' expirations, the priority and the callback pass unchanged to the generic Add, and whatever
    ''' DataSet it returns is handed back as is.
    ''' </summary>
    Public Shared Function AddFiscalYears(ByVal value As DataSet, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As DataSet

        ' Every fiscal-years member uses DataSet as the type argument and CacheKeys.FiscalYears as
        ' the key kind. To change the stored type, change all seven members together so that Get
        ' reads back the same type that Insert and Add wrote.
        Return ServiceCache.Add(Of DataSet) _
            (MakeCacheKey(CacheKeys.FiscalYears, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Function

    ''' <summary>
    ''' Looks up the key built from the same CacheKeys member and extra that Insert uses. A reader
    ''' must pass the same extra as the writer did, or it asks MakeCacheKey for a different key.
    ''' </summary>
    Public Shared Function GetFiscalYears(Optional ByVal extra As String = "") As DataSet

        Return ServiceCache.Get(Of DataSet) _
            (MakeCacheKey(CacheKeys.FiscalYears, extra))

    End Function

    ''' <summary>
    ''' Unlike Get and Insert, this removal has an effect beyond the local call, because it first
    ''' sends a clear-cache message naming the key.
    ''' </summary>
    Public Shared Function RemoveFiscalYears(Optional ByVal extra As String = "") As DataSet
        ' The key is built once here, so the message and the local removal are guaranteed to name
        ' the same entry.
        Dim cacheKey = MakeCacheKey(CacheKeys.FiscalYears, extra)
        ' The message goes out before the local removal. If this call throws, the exception leaves
        ' the method and the local entry stays in place.
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Queues.MxQueueType.Default)
        ' Returns whatever the generic Remove yields for this key, typed as DataSet.
        Return ServiceCache.Remove(Of DataSet) _
            (cacheKey)
    End Function

#Region " Insert Methods "

    ''' <summary>
    ''' This is the smallest overload, taking only the value and the key. It leaves every other
    ''' cache option to the two-argument generic Insert. In VB an optional default is compiled into
    ''' each caller, so changing the empty default for extra affects callers only once they are
    ''' rebuilt.
    ''' </summary>
    Public Shared Sub InsertFiscalYears(ByVal value As DataSet, Optional ByVal extra As String = "")

        ' A worked case: InsertFiscalYears(ds, "2") stores under
        ' MakeCacheKey(CacheKeys.FiscalYears, "2"). GetFiscalYears("2") then builds that same key,
        ' while GetFiscalYears() builds it from the default extra instead.
        ServiceCache.Insert(Of DataSet) _
            (MakeCacheKey(CacheKeys.FiscalYears, extra), value)

    End Sub

    ''' <summary>
    ''' Adds a CacheDependency to the smallest overload. The parameter sits before extra so that
    ''' extra can still be omitted.
    ''' </summary>
    Public Shared Sub InsertFiscalYears(ByVal value As DataSet, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of DataSet) _
            (MakeCacheKey(CacheKeys.FiscalYears, extra), value, dependencies)

    End Sub

    ''' <summary>
    ''' Adds absolute and sliding expirations, which are passed together and in that order to the
    ''' five-argument generic Insert.
    ''' </summary>
    Public Shared Sub InsertFiscalYears(ByVal value As DataSet, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of DataSet) _
            (MakeCacheKey(CacheKeys.FiscalYears, extra), value, dependencies, absoluteExpiration, slidingExpiration)

    End Sub

    ''' <summary>
    ''' Matches AddFiscalYears parameter for parameter but returns nothing, so the caller gets no
    ''' value back from the cache.
    ''' </summary>
    Public Shared Sub InsertFiscalYears(ByVal value As DataSet, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of DataSet) _
            (MakeCacheKey(CacheKeys.FiscalYears, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Sub

#End Region

#End Region

#Region " ManageResourceDictionary "

    ''' <summary>
    ''' Stores a two-level string map, in which each outer key leads to its own inner string
    ''' dictionary. The nested IDictionary type is spelled out in every member of this region, so
    ''' its shape must stay identical across all seven.
    ''' </summary>
    Public Shared Function AddResourceDictionary(ByVal value As IDictionary(Of String, IDictionary(Of String, String)), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As IDictionary(Of String, IDictionary(Of String, String))

        ' The type argument names the interface, not a concrete dictionary, so any IDictionary
        ' implementation of this shape can be stored.
        Return ServiceCache.Add(Of IDictionary(Of String, IDictionary(Of String, String))) _
            (MakeCacheKey(CacheKeys.ResourceDictionary, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Function

    ''' <summary>
    ''' Returns the nested map typed as the interface, read from the key built from
    ''' CacheKeys.ResourceDictionary and extra.
    ''' </summary>
    Public Shared Function GetResourceDictionary(Optional ByVal extra As String = "") As IDictionary(Of String, IDictionary(Of String, String))

        Return ServiceCache.Get(Of IDictionary(Of String, IDictionary(Of String, String))) _
            (MakeCacheKey(CacheKeys.ResourceDictionary, extra))

    End Function

    Public Shared Function RemoveResourceDictionary(Optional ByVal extra As String = "") As IDictionary(Of String, IDictionary(Of String, String))
        ' The key comes from CacheKeys.ResourceDictionary and is shared by the message and the
        ' removal that follow.
        Dim cacheKey = MakeCacheKey(CacheKeys.ResourceDictionary, extra)
        ' Every removal in this file passes the same False, Nothing and default queue type
        ' arguments; only the key differs between them.
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Queues.MxQueueType.Default)
        ' Runs only after the message call returns normally, and gives back the typed result of
        ' the generic Remove.
        Return ServiceCache.Remove(Of IDictionary(Of String, IDictionary(Of String, String))) _
            (cacheKey)
    End Function

#Region " Insert Methods "

    ''' <summary>
    ''' This is the value-only insert for the nested map. Because the first parameter is an
    ''' interface, callers may pass any implementation of that shape.
    ''' </summary>
    Public Shared Sub InsertResourceDictionary(ByVal value As IDictionary(Of String, IDictionary(Of String, String)), Optional ByVal extra As String = "")

        ServiceCache.Insert(Of IDictionary(Of String, IDictionary(Of String, String))) _
            (MakeCacheKey(CacheKeys.ResourceDictionary, extra), value)

    End Sub

    ''' <summary>
    ''' Passes a dependency through with the resource dictionary, keyed the same way as the other
    ''' overloads.
    ''' </summary>
    Public Shared Sub InsertResourceDictionary(ByVal value As IDictionary(Of String, IDictionary(Of String, String)), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of IDictionary(Of String, IDictionary(Of String, String))) _
            (MakeCacheKey(CacheKeys.ResourceDictionary, extra), value, dependencies)

    End Sub

    ''' <summary>
    ''' Expiration variant, with both times passed side by side to the generic Insert.
    ''' </summary>
    Public Shared Sub InsertResourceDictionary(ByVal value As IDictionary(Of String, IDictionary(Of String, String)), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of IDictionary(Of String, IDictionary(Of String, String))) _
            (MakeCacheKey(CacheKeys.ResourceDictionary, extra), value, dependencies, absoluteExpiration, slidingExpiration)

    End Sub

    ''' <summary>
    ''' Widest resource-dictionary insert; it matches AddResourceDictionary except that no value is
    ''' returned.
    ''' </summary>
    Public Shared Sub InsertResourceDictionary(ByVal value As IDictionary(Of String, IDictionary(Of String, String)), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of IDictionary(Of String, IDictionary(Of String, String))) _
            (MakeCacheKey(CacheKeys.ResourceDictionary, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Sub

#End Region

#End Region

#Region " Localisation "

    ''' <summary>
    ''' Holds a flat string-to-string map, one level shallower than the resource dictionary. It sits
    ''' under its own CacheKeys.Localisation member, so the two kinds use different key kinds.
    ''' </summary>
    Public Shared Function AddLocalisation(ByVal value As IDictionary(Of String, String), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As IDictionary(Of String, String)

        ' The interface type argument here must match the one in GetLocalisation, since both name
        ' IDictionary(Of String, String).
        Return ServiceCache.Add(Of IDictionary(Of String, String)) _
            (MakeCacheKey(CacheKeys.Localisation, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Function

    ''' <summary>
    ''' Uses the same key construction as InsertLocalisation and AddLocalisation, so the extra value
    ''' is what distinguishes one stored map from another.
    ''' </summary>
    Public Shared Function GetLocalisation(Optional ByVal extra As String = "") As IDictionary(Of String, String)

        Return ServiceCache.Get(Of IDictionary(Of String, String)) _
            (MakeCacheKey(CacheKeys.Localisation, extra))

    End Function

    ''' <summary>
    ''' Removes localisation strings everywhere the clear-cache message reaches, as well as locally.
    ''' </summary>
    Public Shared Function RemoveLocalisation(Optional ByVal extra As String = "") As IDictionary(Of String, String)
        ' Builds the localisation key once for both steps below.
        Dim cacheKey = MakeCacheKey(CacheKeys.Localisation, extra)
        ' Announces the removal first; if sending fails, the local map is not removed.
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Queues.MxQueueType.Default)
        Return ServiceCache.Remove(Of IDictionary(Of String, String)) _
            (cacheKey)
    End Function

#Region " Insert Methods "

    ''' <summary>
    ''' Value-only insert for the flat string map.
    ''' </summary>
    Public Shared Sub InsertLocalisation(ByVal value As IDictionary(Of String, String), Optional ByVal extra As String = "")

        ServiceCache.Insert(Of IDictionary(Of String, String)) _
            (MakeCacheKey(CacheKeys.Localisation, extra), value)

    End Sub

    ''' <summary>
    ''' Same as the value-only insert, with a dependency passed through.
    ''' </summary>
    Public Shared Sub InsertLocalisation(ByVal value As IDictionary(Of String, String), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of IDictionary(Of String, String)) _
            (MakeCacheKey(CacheKeys.Localisation, extra), value, dependencies)

    End Sub

    ''' <summary>
    ''' Adds the two expiration values while leaving priority and callback to the generic overload.
    ''' </summary>
    Public Shared Sub InsertLocalisation(ByVal value As IDictionary(Of String, String), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of IDictionary(Of String, String)) _
            (MakeCacheKey(CacheKeys.Localisation, extra), value, dependencies, absoluteExpiration, slidingExpiration)

    End Sub

    ''' <summary>
    ''' This is the full localisation insert. The callback is handed on unchanged, and this method
    ''' never invokes it.
    ''' </summary>
    Public Shared Sub InsertLocalisation(ByVal value As IDictionary(Of String, String), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of IDictionary(Of String, String)) _
            (MakeCacheKey(CacheKeys.Localisation, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Sub

#End Region

#End Region

#Region " ManageCustomisation "

    ''' <summary>
    ''' The customisation set is cached as a single MxCustomisationSet object under
    ''' CacheKeys.Customisation. All seven members of this region share that type argument.
    ''' </summary>
    Public Shared Function AddCustomisation(ByVal value As MxCustomisationSet, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As MxCustomisationSet

        Return ServiceCache.Add(Of MxCustomisationSet) _
            (MakeCacheKey(CacheKeys.Customisation, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Function

    ''' <summary>
    ''' Returns the set stored under the customisation key built from extra, typed as
    ''' MxCustomisationSet.
    ''' </summary>
    Public Shared Function GetCustomisation(Optional ByVal extra As String = "") As MxCustomisationSet

        Return ServiceCache.Get(Of MxCustomisationSet) _
            (MakeCacheKey(CacheKeys.Customisation, extra))

    End Function

    ''' <summary>
    ''' The customisation removal follows the same message-then-remove order as the other kinds.
    ''' </summary>
    Public Shared Function RemoveCustomisation(Optional ByVal extra As String = "") As MxCustomisationSet
        ' The key is shared by the message and the local removal, so both act on the same
        ' customisation entry.
        Dim cacheKey = MakeCacheKey(CacheKeys.Customisation, extra)
        ' If this throws, control never reaches the local removal below.
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Queues.MxQueueType.Default)
        Return ServiceCache.Remove(Of MxCustomisationSet) _
            (cacheKey)
    End Function

#Region " Insert Methods "

    ''' <summary>
    ''' Value-only insert of the customisation set.
    ''' </summary>
    Public Shared Sub InsertCustomisation(ByVal value As MxCustomisationSet, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of MxCustomisationSet) _
            (MakeCacheKey(CacheKeys.Customisation, extra), value)

    End Sub

    ''' <summary>
    ''' Customisation insert that also passes a dependency through.
    ''' </summary>
    Public Shared Sub InsertCustomisation(ByVal value As MxCustomisationSet, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of MxCustomisationSet) _
            (MakeCacheKey(CacheKeys.Customisation, extra), value, dependencies)

    End Sub

    ''' <summary>
    ''' Customisation insert that adds the two expirations.
    ''' </summary>
    Public Shared Sub InsertCustomisation(ByVal value As MxCustomisationSet, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of MxCustomisationSet) _
            (MakeCacheKey(CacheKeys.Customisation, extra), value, dependencies, absoluteExpiration, slidingExpiration)

    End Sub

    ''' <summary>
    ''' Full customisation insert, mirroring AddCustomisation without its return value.
    ''' </summary>
    Public Shared Sub InsertCustomisation(ByVal value As MxCustomisationSet, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of MxCustomisationSet) _
            (MakeCacheKey(CacheKeys.Customisation, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Sub

#End Region

#End Region

#Region " Manage Database Name Tables "

    ''' <summary>
    ''' The stored value here is a single String, and the Add returns one through the generic Add(Of
    ''' String).
    ''' </summary>
    Public Shared Function AddDatabaseName(ByVal value As String, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As String

        Return ServiceCache.Add(Of String) _
            (MakeCacheKey(CacheKeys.DatabaseName, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Function

    ''' <summary>
    ''' Returns the cached name typed as String, looked up under CacheKeys.DatabaseName and extra.
    ''' </summary>
    Public Shared Function GetDatabaseName(Optional ByVal extra As String = "") As String

        Return ServiceCache.Get(Of String) _
            (MakeCacheKey(CacheKeys.DatabaseName, extra))

    End Function

    ''' <summary>
    ''' The database-name removal sends its message before dropping the local entry.
    ''' </summary>
    Public Shared Function RemoveDatabaseName(Optional ByVal extra As String = "") As String
        ' Builds the key once from CacheKeys.DatabaseName and extra for both steps.
        Dim cacheKey = MakeCacheKey(CacheKeys.DatabaseName, extra)
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Queues.MxQueueType.Default)
        Return ServiceCache.Remove(Of String) _
            (cacheKey)
    End Function

#Region " Insert Methods "

    ''' <summary>
    ''' Because value and extra are both Strings, a call such as InsertDatabaseName("a", "b") binds
    ''' to this overload. No conversion exists from String to the CacheDependency parameter of the
    ''' next overload, so the second string becomes extra.
    ''' </summary>
    Public Shared Sub InsertDatabaseName(ByVal value As String, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of String) _
            (MakeCacheKey(CacheKeys.DatabaseName, extra), value)

    End Sub

    ''' <summary>
    ''' Here the second argument must be a CacheDependency, so a trailing string can only be the
    ''' extra.
    ''' </summary>
    Public Shared Sub InsertDatabaseName(ByVal value As String, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of String) _
            (MakeCacheKey(CacheKeys.DatabaseName, extra), value, dependencies)

    End Sub

    ''' <summary>
    ''' Database-name insert with both expirations.
    ''' </summary>
    Public Shared Sub InsertDatabaseName(ByVal value As String, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of String) _
            (MakeCacheKey(CacheKeys.DatabaseName, extra), value, dependencies, absoluteExpiration, slidingExpiration)

    End Sub

    ''' <summary>
    ''' Widest database-name insert; it mirrors AddDatabaseName.
    ''' </summary>
    Public Shared Sub InsertDatabaseName(ByVal value As String, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of String) _
            (MakeCacheKey(CacheKeys.DatabaseName, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Sub

#End Region

#End Region

#Region " Manage TimeZones "

    ''' <summary>
    ''' Time zones are held as a DataSet, the same type as fiscal years. They are kept apart only by
    ''' using a different CacheKeys member, so the two kinds must not swap key kinds.
    ''' </summary>
    Public Shared Function AddTimeZones(ByVal value As DataSet, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As DataSet

        Return ServiceCache.Add(Of DataSet) _
            (MakeCacheKey(CacheKeys.TimeZones, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Function

    ''' <summary>
    ''' Reads the time-zone DataSet under CacheKeys.TimeZones and extra.
    ''' </summary>
    Public Shared Function GetTimeZones(Optional ByVal extra As String = "") As DataSet

        Return ServiceCache.Get(Of DataSet) _
            (MakeCacheKey(CacheKeys.TimeZones, extra))

    End Function

    ''' <summary>
    ''' Time-zone removal follows the same broadcast-first order.
    ''' </summary>
    Public Shared Function RemoveTimeZones(Optional ByVal extra As String = "") As DataSet
        ' The key is shared by the message and the local removal.
        Dim cacheKey = MakeCacheKey(CacheKeys.TimeZones, extra)
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Queues.MxQueueType.Default)
        Return ServiceCache.Remove(Of DataSet) _
            (cacheKey)
    End Function

#Region " Insert Methods "

    ''' <summary>
    ''' Value-only time-zone insert.
    ''' </summary>
    Public Shared Sub InsertTimeZones(ByVal value As DataSet, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of DataSet) _
            (MakeCacheKey(CacheKeys.TimeZones, extra), value)

    End Sub

    ''' <summary>
    ''' Time-zone insert with a dependency passed through.
    ''' </summary>
    Public Shared Sub InsertTimeZones(ByVal value As DataSet, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of DataSet) _
            (MakeCacheKey(CacheKeys.TimeZones, extra), value, dependencies)

    End Sub

    ''' <summary>
    ''' Time-zone insert with both expirations.
    ''' </summary>
    Public Shared Sub InsertTimeZones(ByVal value As DataSet, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of DataSet) _
            (MakeCacheKey(CacheKeys.TimeZones, extra), value, dependencies, absoluteExpiration, slidingExpiration)

    End Sub

    ''' <summary>
    ''' Full time-zone insert; it mirrors AddTimeZones.
    ''' </summary>
    Public Shared Sub InsertTimeZones(ByVal value As DataSet, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of DataSet) _
            (MakeCacheKey(CacheKeys.TimeZones, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Sub

#End Region

#End Region

#Region " Manage Currencies "

    ''' <summary>
    ''' Currencies are held as a concrete Dictionary keyed by Long, not as an interface. Only a
    ''' Dictionary(Of Long, EntityCurrency), or a subclass of it, can be passed in.
    ''' </summary>
    Public Shared Function AddCurrencies(ByVal value As Dictionary(Of Long, EntityCurrency), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As Dictionary(Of Long, EntityCurrency)

        Return ServiceCache.Add(Of Dictionary(Of Long, EntityCurrency)) _
            (MakeCacheKey(CacheKeys.Currencies, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Function

    ''' <summary>
    ''' The result is typed as the concrete Dictionary, so callers can use Dictionary members
    ''' without casting.
    ''' </summary>
    Public Shared Function GetCurrencies(Optional ByVal extra As String = "") As Dictionary(Of Long, EntityCurrency)

        Return ServiceCache.Get(Of Dictionary(Of Long, EntityCurrency)) _
            (MakeCacheKey(CacheKeys.Currencies, extra))

    End Function

    ''' <summary>
    ''' Currency removal sends its message before the local removal.
    ''' </summary>
    Public Shared Function RemoveCurrencies(Optional ByVal extra As String = "") As Dictionary(Of Long, EntityCurrency)
        ' Builds the currency key once for both steps.
        Dim cacheKey = MakeCacheKey(CacheKeys.Currencies, extra)
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Queues.MxQueueType.Default)
        Return ServiceCache.Remove(Of Dictionary(Of Long, EntityCurrency)) _
            (cacheKey)
    End Function

#Region " Insert Methods "

    ''' <summary>
    ''' Value-only currency insert.
    ''' </summary>
    Public Shared Sub InsertCurrencies(ByVal value As Dictionary(Of Long, EntityCurrency), Optional ByVal extra As String = "")

        ServiceCache.Insert(Of Dictionary(Of Long, EntityCurrency)) _
            (MakeCacheKey(CacheKeys.Currencies, extra), value)

    End Sub

    ''' <summary>
    ''' Currency insert with a dependency passed through.
    ''' </summary>
    Public Shared Sub InsertCurrencies(ByVal value As Dictionary(Of Long, EntityCurrency), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of Dictionary(Of Long, EntityCurrency)) _
            (MakeCacheKey(CacheKeys.Currencies, extra), value, dependencies)

    End Sub

    ''' <summary>
    ''' Currency insert with both expirations.
    ''' </summary>
    Public Shared Sub InsertCurrencies(ByVal value As Dictionary(Of Long, EntityCurrency), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of Dictionary(Of Long, EntityCurrency)) _
            (MakeCacheKey(CacheKeys.Currencies, extra), value, dependencies, absoluteExpiration, slidingExpiration)

    End Sub

    ''' <summary>
    ''' Full currency insert; it mirrors AddCurrencies.
    ''' </summary>
    Public Shared Sub InsertCurrencies(ByVal value As Dictionary(Of Long, EntityCurrency), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of Dictionary(Of Long, EntityCurrency)) _
            (MakeCacheKey(CacheKeys.Currencies, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Sub

#End Region

#End Region

#Region " Manage Units Of Measure "

    ''' <summary>
    ''' Units of measure are another DataSet kind, kept apart from fiscal years, time zones and bank
    ''' accounts only by their CacheKeys member.
    ''' </summary>
    Public Shared Function AddUnitsOfMeasure(ByVal value As DataSet, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As DataSet

        Return ServiceCache.Add(Of DataSet) _
            (MakeCacheKey(CacheKeys.UnitsOfMeasure, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Function

    ''' <summary>
    ''' Reads the units-of-measure DataSet under its own key kind and extra.
    ''' </summary>
    Public Shared Function GetUnitsOfMeasure(Optional ByVal extra As String = "") As DataSet

        Return ServiceCache.Get(Of DataSet) _
            (MakeCacheKey(CacheKeys.UnitsOfMeasure, extra))

    End Function

    ''' <summary>
    ''' Units-of-measure removal sends its message first and then removes locally.
    ''' </summary>
    Public Shared Function RemoveUnitsOfMeasure(Optional ByVal extra As String = "") As DataSet
        ' The key is built once from CacheKeys.UnitsOfMeasure and extra.
        Dim cacheKey = MakeCacheKey(CacheKeys.UnitsOfMeasure, extra)
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Queues.MxQueueType.Default)
        Return ServiceCache.Remove(Of DataSet) _
            (cacheKey)
    End Function

#Region " Insert Methods "

    ''' <summary>
    ''' Value-only units-of-measure insert.
    ''' </summary>
    Public Shared Sub InsertUnitsOfMeasure(ByVal value As DataSet, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of DataSet) _
            (MakeCacheKey(CacheKeys.UnitsOfMeasure, extra), value)

    End Sub

    ''' <summary>
    ''' Units-of-measure insert with a dependency passed through.
    ''' </summary>
    Public Shared Sub InsertUnitsOfMeasure(ByVal value As DataSet, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of DataSet) _
            (MakeCacheKey(CacheKeys.UnitsOfMeasure, extra), value, dependencies)

    End Sub

    ''' <summary>
    ''' Units-of-measure insert with both expirations.
    ''' </summary>
    Public Shared Sub InsertUnitsOfMeasure(ByVal value As DataSet, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of DataSet) _
            (MakeCacheKey(CacheKeys.UnitsOfMeasure, extra), value, dependencies, absoluteExpiration, slidingExpiration)

    End Sub

    ''' <summary>
    ''' Full units-of-measure insert; it mirrors AddUnitsOfMeasure.
    ''' </summary>
    Public Shared Sub InsertUnitsOfMeasure(ByVal value As DataSet, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of DataSet) _
            (MakeCacheKey(CacheKeys.UnitsOfMeasure, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Sub

#End Region

#End Region

#Region " Manage CashupSettings "

    ''' <summary>
    ''' Cash-up settings are held per Long key as CashUpSettings objects in a concrete Dictionary.
    ''' The same type argument recurs in all seven members of this region.
    ''' </summary>
    Public Shared Function AddCashupSettings(ByVal value As Dictionary(Of Long, CashUpSettings), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As Dictionary(Of Long, CashUpSettings)

        Return ServiceCache.Add(Of Dictionary(Of Long, CashUpSettings)) _
            (MakeCacheKey(CacheKeys.CashupSettings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Function

    ''' <summary>
    ''' Returns the settings dictionary stored under CacheKeys.CashupSettings and extra.
    ''' </summary>
    Public Shared Function GetCashupSettings(Optional ByVal extra As String = "") As Dictionary(Of Long, CashUpSettings)

        Return ServiceCache.Get(Of Dictionary(Of Long, CashUpSettings)) _
            (MakeCacheKey(CacheKeys.CashupSettings, extra))

    End Function

    ''' <summary>
    ''' Cash-up settings removal follows the broadcast-first order.
    ''' </summary>
    Public Shared Function RemoveCashupSettings(Optional ByVal extra As String = "") As Dictionary(Of Long, CashUpSettings)
        ' Builds the cash-up key once for both steps.
        Dim cacheKey = MakeCacheKey(CacheKeys.CashupSettings, extra)
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Queues.MxQueueType.Default)
        Return ServiceCache.Remove(Of Dictionary(Of Long, CashUpSettings)) _
            (cacheKey)
    End Function

#Region " Insert Methods "

    ''' <summary>
    ''' Value-only cash-up settings insert.
    ''' </summary>
    Public Shared Sub InsertCashupSettings(ByVal value As Dictionary(Of Long, CashUpSettings), Optional ByVal extra As String = "")

        ServiceCache.Insert(Of Dictionary(Of Long, CashUpSettings)) _
            (MakeCacheKey(CacheKeys.CashupSettings, extra), value)

    End Sub

    ''' <summary>
    ''' Cash-up settings insert with a dependency passed through.
    ''' </summary>
    Public Shared Sub InsertCashupSettings(ByVal value As Dictionary(Of Long, CashUpSettings), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of Dictionary(Of Long, CashUpSettings)) _
            (MakeCacheKey(CacheKeys.CashupSettings, extra), value, dependencies)

    End Sub

    ''' <summary>
    ''' Cash-up settings insert with both expirations.
    ''' </summary>
    Public Shared Sub InsertCashupSettings(ByVal value As Dictionary(Of Long, CashUpSettings), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of Dictionary(Of Long, CashUpSettings)) _
            (MakeCacheKey(CacheKeys.CashupSettings, extra), value, dependencies, absoluteExpiration, slidingExpiration)

    End Sub

    ''' <summary>
    ''' Full cash-up settings insert; it mirrors AddCashupSettings.
    ''' </summary>
    Public Shared Sub InsertCashupSettings(ByVal value As Dictionary(Of Long, CashUpSettings), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of Dictionary(Of Long, CashUpSettings)) _
            (MakeCacheKey(CacheKeys.CashupSettings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Sub

#End Region

#End Region

#Region " Manage Entity Culture "

    ''' <summary>
    ''' Maps Long keys to CultureInfo objects in one concrete Dictionary that is cached as a whole.
    ''' Changing one culture means replacing or mutating the whole dictionary, not touching a
    ''' separate cache entry.
    ''' </summary>
    Public Shared Function AddEntityCulture(ByVal value As Dictionary(Of Long, CultureInfo), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As Dictionary(Of Long, CultureInfo)

        Return ServiceCache.Add(Of Dictionary(Of Long, CultureInfo)) _
            (MakeCacheKey(CacheKeys.EntityCulture, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Function

    ''' <summary>
    ''' Returns the whole culture map. Finding the culture for one key is left to the caller's own
    ''' dictionary lookup.
    ''' </summary>
    Public Shared Function GetEntityCulture(Optional ByVal extra As String = "") As Dictionary(Of Long, CultureInfo)

        Return ServiceCache.Get(Of Dictionary(Of Long, CultureInfo)) _
            (MakeCacheKey(CacheKeys.EntityCulture, extra))

    End Function

    ''' <summary>
    ''' Entity-culture removal sends its message before dropping the local map.
    ''' </summary>
    Public Shared Function RemoveEntityCulture(Optional ByVal extra As String = "") As Dictionary(Of Long, CultureInfo)
        ' The key is shared by the message and the local removal.
        Dim cacheKey = MakeCacheKey(CacheKeys.EntityCulture, extra)
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Queues.MxQueueType.Default)
        Return ServiceCache.Remove(Of Dictionary(Of Long, CultureInfo)) _
            (cacheKey)
    End Function

#Region " Insert Methods "

    ''' <summary>
    ''' Value-only entity-culture insert.
    ''' </summary>
    Public Shared Sub InsertEntityCulture(ByVal value As Dictionary(Of Long, CultureInfo), Optional ByVal extra As String = "")

        ServiceCache.Insert(Of Dictionary(Of Long, CultureInfo)) _
            (MakeCacheKey(CacheKeys.EntityCulture, extra), value)

    End Sub

    ''' <summary>
    ''' Entity-culture insert with a dependency passed through.
    ''' </summary>
    Public Shared Sub InsertEntityCulture(ByVal value As Dictionary(Of Long, CultureInfo), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of Dictionary(Of Long, CultureInfo)) _
            (MakeCacheKey(CacheKeys.EntityCulture, extra), value, dependencies)

    End Sub

    ''' <summary>
    ''' Entity-culture insert with both expirations.
    ''' </summary>
    Public Shared Sub InsertEntityCulture(ByVal value As Dictionary(Of Long, CultureInfo), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of Dictionary(Of Long, CultureInfo)) _
            (MakeCacheKey(CacheKeys.EntityCulture, extra), value, dependencies, absoluteExpiration, slidingExpiration)

    End Sub

    ''' <summary>
    ''' Full entity-culture insert; it mirrors AddEntityCulture.
    ''' </summary>
    Public Shared Sub InsertEntityCulture(ByVal value As Dictionary(Of Long, CultureInfo), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of Dictionary(Of Long, CultureInfo)) _
            (MakeCacheKey(CacheKeys.EntityCulture, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Sub

#End Region

#End Region

#Region " Manage BankAccounts "

    ''' <summary>
    ''' Bank accounts have only the two smallest Insert overloads here. For this kind, expirations,
    ''' priority and a removal callback can be set only through this Add.
    ''' </summary>
    Public Shared Function AddBankAccounts(ByVal value As DataSet, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As DataSet

        Return ServiceCache.Add(Of DataSet) _
            (MakeCacheKey(CacheKeys.BankAccounts, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Function

    ''' <summary>
    ''' Reads the bank-account DataSet under CacheKeys.BankAccounts and extra.
    ''' </summary>
    Public Shared Function GetBankAccounts(Optional ByVal extra As String = "") As DataSet

        Return ServiceCache.Get(Of DataSet) _
            (MakeCacheKey(CacheKeys.BankAccounts, extra))

    End Function

    ''' <summary>
    ''' Bank-account removal sends its message first and then removes locally, like every other
    ''' kind.
    ''' </summary>
    Public Shared Function RemoveBankAccounts(Optional ByVal extra As String = "") As DataSet
        ' Builds the bank-account key once for both steps.
        Dim cacheKey = MakeCacheKey(CacheKeys.BankAccounts, extra)
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Queues.MxQueueType.Default)
        Return ServiceCache.Remove(Of DataSet) _
            (cacheKey)
    End Function

#Region " Insert Methods "

    ''' <summary>
    ''' Value-only bank-account insert.
    ''' </summary>
    Public Shared Sub InsertBankAccounts(ByVal value As DataSet, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of DataSet) _
            (MakeCacheKey(CacheKeys.BankAccounts, extra), value)

    End Sub

    ''' <summary>
    ''' The widest bank-account insert shown, adding only a dependency to the key and value.
    ''' </summary>
    Public Shared Sub InsertBankAccounts(ByVal value As DataSet, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")

        ServiceCache.Insert(Of DataSet) _
            (MakeCacheKey(CacheKeys.BankAccounts, extra), value, dependencies)

    End Sub

#End Region

#End Region

End Class
