' Typed wrappers over the generic ServiceCache helpers for a set of cached lists, dictionaries and
' settings, each group tied to one CacheKeys member. Each wrapper turns its CacheKeys member and
' the optional extra text into a string key through MakeCacheKey. It then hands that key and its
' own arguments to the generic Add, Get, Insert or Remove helper with the concrete value type, so
' callers never cast. Within a group, the wrappers meet the same entry only when they are given
' the same extra text. Each Remove wrapper builds its key once, passes it to
' SendClearCacheMessageToServerManager, and only then removes the entry locally. Groups differ in
' coverage: the fee-control group has only the fullest Insert, and the configuration group has one
' short Insert plus a prefix-wide removal.
Imports System.Web
Imports System.Web.Caching
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Reporting
Imports Brinofen.BusinessObjects.Cash

Partial Public Class ServiceCache

#Region "FeeApplyObjectControlInfoList"

    ''' <summary>
    ''' Inserts for FeeApplyObjectControlInfoList
    ''' </summary>
    Public Shared Sub InsertFeeApplyObjectControlInfo(ByVal value As Brinofen.BusinessObjects.FeeApplyObjectControlInfoList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ' This group has no Add, Get or Remove wrapper here, and its single Insert always takes
        ' all of the dependency, both expirations, priority and removal callback. It forwards them
        ' unchanged and in the same order to the seven-argument generic Insert.
        Insert(Of Brinofen.BusinessObjects.FeeApplyObjectControlInfoList)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.FeeApplyObjectControlInfo, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub


#End Region

#Region "AccountsLink"

    ''' <summary>
    ''' Adds for AccountsLink
    ''' </summary>
    Public Shared Function AddAccountsLink(ByVal value As AccountsLink, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As AccountsLink
        ' Returns whatever the generic Add returns for the AccountsLink key, already typed as
        ' AccountsLink. The six cache settings are forwarded positionally. Because
        ' absoluteExpiration is a DateTime and slidingExpiration is a TimeSpan, swapping them at a
        ' call site fails to compile rather than silently mixing them up.
        Return Add(Of AccountsLink)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.AccountsLink, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Gets for AccountsLink
    ''' </summary>
    Public Shared Function GetAccountsLink(Optional ByVal extra As String = "") As AccountsLink
        ' Reads the entry under the key built from CacheKeys.AccountsLink and extra. A value
        ' written with extra "7" is only reached by a Get that also passes "7"; leaving the
        ' argument out builds the key from the empty default instead.
        Return [Get](Of AccountsLink)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.AccountsLink, extra))
    End Function

    ''' <summary>
    ''' Removes for AccountsLink
    ''' </summary>
    Public Shared Function RemoveAccountsLink(Optional ByVal extra As String = "") As AccountsLink
        ' The key is computed once and kept in a local, so the clear message and the local removal
        ' below are certain to name the same entry.
        Dim key As String = MakeCacheKey(CacheKeys.AccountsLink, extra)

        ' The notification goes out before the local removal, with False and two Nothing
        ' arguments. If this call throws, the Remove on the next step never runs and the local
        ' entry stays in place.
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)

        ' Returns the value the generic Remove reports for this key, typed as AccountsLink.
        Return Remove(Of AccountsLink)(key)
    End Function

    ''' <summary>
    ''' Inserts for AccountsLink
    ''' </summary>
    Public Shared Sub InsertAccountsLink(ByVal value As AccountsLink, Optional ByVal extra As String = "")
        ' Shortest overload: only the key and value are passed. The dependency, expirations,
        ' priority and callback are whatever the two-argument generic Insert applies on its own.
        Insert(Of AccountsLink)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.AccountsLink, extra), value)
    End Sub

    ''' <summary>
    ''' Inserts for AccountsLink
    ''' </summary>
    Public Shared Sub InsertAccountsLink(ByVal value As AccountsLink, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        ' Adds a CacheDependency but leaves expirations, priority and callback to the
        ' three-argument generic Insert. It writes under the same key as the other AccountsLink
        ' overloads for a given extra.
        Insert(Of AccountsLink)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.AccountsLink, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Inserts for AccountsLink
    ''' </summary>
    Public Shared Sub InsertAccountsLink(ByVal value As AccountsLink, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ' Both expirations are forwarded without any check here. Any rule about combining an
        ' absolute with a sliding expiration is left to the generic Insert and whatever it calls.
        Insert(Of AccountsLink)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.AccountsLink, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Inserts for AccountsLink
    ''' </summary>
    Public Shared Sub InsertAccountsLink(ByVal value As AccountsLink, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ' Fullest overload, forwarding all six settings positionally. The other three overloads
        ' differ only in how many of these they pass, and all four target one key per extra value.
        Insert(Of AccountsLink)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.AccountsLink, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub


#End Region

#Region "ImportJobTypeMappings"

    ''' <summary>
    ''' Adds for ImportJobTypeMappings
    ''' </summary>
    Public Shared Function AddImportJobTypeMappings(ByVal value As ImportMapSourceJobsList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As ImportMapSourceJobsList
        ' Follows the AccountsLink pattern but is keyed by CacheKeys.ImportJobTypeMappings and
        ' typed as ImportMapSourceJobsList. The CacheKeys member, not the region or method name,
        ' decides which entry is touched.
        Return Add(Of ImportMapSourceJobsList)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ImportJobTypeMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Gets for ImportJobTypeMappings
    ''' </summary>
    Public Shared Function GetImportJobTypeMappings(Optional ByVal extra As String = "") As ImportMapSourceJobsList
        ' Returns the ImportMapSourceJobsList stored under the job-type mapping key for this
        ' extra, going through the generic Get with that type argument.
        Return [Get](Of ImportMapSourceJobsList)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ImportJobTypeMappings, extra))
    End Function

    ''' <summary>
    ''' Removes for ImportJobTypeMappings
    ''' </summary>
    Public Shared Function RemoveImportJobTypeMappings(Optional ByVal extra As String = "") As ImportMapSourceJobsList
        ' Every Remove wrapper calls MakeCacheKey unqualified, while the Add, Get and Insert
        ' wrappers use the qualified name. Both spellings must resolve to the same method, or
        ' writes and removals would compute different keys.
        Dim key As String = MakeCacheKey(CacheKeys.ImportJobTypeMappings, extra)

        ' The False flag matches every other single-entry removal here; only
        ' RemoveConfigurationSettingsMulti passes True.
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)

        ' The local removal comes after the message. Until this line runs,
        ' GetImportJobTypeMappings with the same extra can still return the old list.
        Return Remove(Of ImportMapSourceJobsList)(key)
    End Function

    ''' <summary>
    ''' Inserts for ImportJobTypeMappings
    ''' </summary>
    Public Shared Sub InsertImportJobTypeMappings(ByVal value As ImportMapSourceJobsList, Optional ByVal extra As String = "")
        ' Two-argument Insert for the job-type mappings; every setting not passed here is left to
        ' the generic helper.
        Insert(Of ImportMapSourceJobsList)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ImportJobTypeMappings, extra), value)
    End Sub

    ''' <summary>
    ''' Inserts for ImportJobTypeMappings
    ''' </summary>
    Public Shared Sub InsertImportJobTypeMappings(ByVal value As ImportMapSourceJobsList, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        ' Dependency-only overload for ImportMapSourceJobsList. A later call with the same extra
        ' overwrites or is overwritten by the same key as the other overloads in this group,
        ' depending on what the generic Insert does.
        Insert(Of ImportMapSourceJobsList)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ImportJobTypeMappings, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Inserts for ImportJobTypeMappings
    ''' </summary>
    Public Shared Sub InsertImportJobTypeMappings(ByVal value As ImportMapSourceJobsList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ' Passes both expirations exactly as the caller gave them; the choice between absolute and
        ' sliding expiry belongs to the caller, not to this wrapper.
        Insert(Of ImportMapSourceJobsList)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ImportJobTypeMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Inserts for ImportJobTypeMappings
    ''' </summary>
    Public Shared Sub InsertImportJobTypeMappings(ByVal value As ImportMapSourceJobsList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ' Full overload. The removal callback is handed over unchanged, so when and with what
        ' arguments it fires is decided by the generic Insert and the cache it writes to.
        Insert(Of ImportMapSourceJobsList)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ImportJobTypeMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub


#End Region

#Region "ImportEmployeeMappings"

    ''' <summary>
    ''' Adds for ImportEmployeeMappings
    ''' </summary>
    Public Shared Function AddImportEmployeeMappings(ByVal value As ImportMapSourceEmployeesList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As ImportMapSourceEmployeesList
        ' Stores an ImportMapSourceEmployeesList under CacheKeys.ImportEmployeeMappings. The
        ' parameter and return types are the same, so the result can be used directly as the
        ' employee mapping list.
        Return Add(Of ImportMapSourceEmployeesList)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ImportEmployeeMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Gets for ImportEmployeeMappings
    ''' </summary>
    Public Shared Function GetImportEmployeeMappings(Optional ByVal extra As String = "") As ImportMapSourceEmployeesList
        ' The type argument given to Get is ImportMapSourceEmployeesList, the same type every Add
        ' and Insert wrapper in this group stores. Any change to the stored type must be made in
        ' all of them together.
        Return [Get](Of ImportMapSourceEmployeesList)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ImportEmployeeMappings, extra))
    End Function

    ''' <summary>
    ''' Removes for ImportEmployeeMappings
    ''' </summary>
    Public Shared Function RemoveImportEmployeeMappings(Optional ByVal extra As String = "") As ImportMapSourceEmployeesList
        ' Key for the employee mappings, shared by the clear message and the local removal so both
        ' act on the same entry.
        Dim key As String = MakeCacheKey(CacheKeys.ImportEmployeeMappings, extra)

        ' Same notification step and argument pattern as the other single-entry removals, sent
        ' before the local entry is dropped.
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)

        ' Returns the employee mappings as reported by the generic Remove for this key.
        Return Remove(Of ImportMapSourceEmployeesList)(key)
    End Function

    ''' <summary>
    ''' Inserts for ImportEmployeeMappings
    ''' </summary>
    Public Shared Sub InsertImportEmployeeMappings(ByVal value As ImportMapSourceEmployeesList, Optional ByVal extra As String = "")
        ' Shortest employee-mapping overload; only key and value reach the generic Insert.
        Insert(Of ImportMapSourceEmployeesList)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ImportEmployeeMappings, extra), value)
    End Sub

    ''' <summary>
    ''' Inserts for ImportEmployeeMappings
    ''' </summary>
    Public Shared Sub InsertImportEmployeeMappings(ByVal value As ImportMapSourceEmployeesList, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        ' Adds only a dependency; the other cache settings stay with the three-argument generic
        ' Insert.
        Insert(Of ImportMapSourceEmployeesList)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ImportEmployeeMappings, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Inserts for ImportEmployeeMappings
    ''' </summary>
    Public Shared Sub InsertImportEmployeeMappings(ByVal value As ImportMapSourceEmployeesList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ' Passes the dependency and both expirations, leaving priority and the removal callback to
        ' the generic helper.
        Insert(Of ImportMapSourceEmployeesList)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ImportEmployeeMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Inserts for ImportEmployeeMappings
    ''' </summary>
    Public Shared Sub InsertImportEmployeeMappings(ByVal value As ImportMapSourceEmployeesList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ' Full employee-mapping overload, forwarding all six cache settings in parameter order.
        Insert(Of ImportMapSourceEmployeesList)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ImportEmployeeMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub


#End Region

#Region "ImportEntityMappings"

    ''' <summary>
    ''' Adds for ImportEntityMappings
    ''' </summary>
    Public Shared Function AddImportEntityMappings(ByVal value As ImportMapSourceEntityList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As ImportMapSourceEntityList
        ' Same pattern keyed by CacheKeys.ImportEntityMappings and typed as
        ' ImportMapSourceEntityList. The job, employee and entity mapping groups are independent
        ' entries even when given the same extra, because each uses its own CacheKeys member.
        Return Add(Of ImportMapSourceEntityList)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ImportEntityMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Gets for ImportEntityMappings
    ''' </summary>
    Public Shared Function GetImportEntityMappings(Optional ByVal extra As String = "") As ImportMapSourceEntityList
        ' Typed read of the entity mappings for this extra through the generic Get.
        Return [Get](Of ImportMapSourceEntityList)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ImportEntityMappings, extra))
    End Function

    ''' <summary>
    ''' Removes for ImportEntityMappings
    ''' </summary>
    Public Shared Function RemoveImportEntityMappings(Optional ByVal extra As String = "") As ImportMapSourceEntityList
        ' Key for the entity mappings, computed once for both the notification and the removal.
        Dim key As String = MakeCacheKey(CacheKeys.ImportEntityMappings, extra)

        ' Notification first, with the same False flag and Nothing arguments as the other
        ' single-entry removals.
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)

        ' Returns what the generic Remove reports for the entity mapping key.
        Return Remove(Of ImportMapSourceEntityList)(key)
    End Function

    ''' <summary>
    ''' Inserts for ImportEntityMappings
    ''' </summary>
    Public Shared Sub InsertImportEntityMappings(ByVal value As ImportMapSourceEntityList, Optional ByVal extra As String = "")
        ' Key-and-value-only overload for the entity mappings.
        Insert(Of ImportMapSourceEntityList)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ImportEntityMappings, extra), value)
    End Sub

    ''' <summary>
    ''' Inserts for ImportEntityMappings
    ''' </summary>
    Public Shared Sub InsertImportEntityMappings(ByVal value As ImportMapSourceEntityList, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        ' Dependency-only overload for the entity mappings; expirations, priority and callback are
        ' not set here.
        Insert(Of ImportMapSourceEntityList)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ImportEntityMappings, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Inserts for ImportEntityMappings
    ''' </summary>
    Public Shared Sub InsertImportEntityMappings(ByVal value As ImportMapSourceEntityList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ' Forwards the dependency and both expirations for the entity mappings.
        Insert(Of ImportMapSourceEntityList)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ImportEntityMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Inserts for ImportEntityMappings
    ''' </summary>
    Public Shared Sub InsertImportEntityMappings(ByVal value As ImportMapSourceEntityList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ' Full entity-mapping overload; all six settings are passed through unchanged.
        Insert(Of ImportMapSourceEntityList)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ImportEntityMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub


#End Region

#Region "UnitOfMeasureConversions"

    ''' <summary>
    ''' Adds for UnitOfMeasureConversions
    ''' </summary>
    Public Shared Function AddUnitOfMeasureConversions(ByVal value As System.Collections.Generic.IDictionary(Of String, Double?), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of String, Double?)
        ' The cached value is an IDictionary(Of String, Double?), so a conversion entry can hold
        ' Nothing instead of a factor. This wrapper neither inspects nor validates the
        ' dictionary's contents.
        Return Add(Of System.Collections.Generic.IDictionary(Of String, Double?))(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.UnitOfMeasureConversions, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Gets for UnitOfMeasureConversions
    ''' </summary>
    Public Shared Function GetUnitOfMeasureConversions(Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of String, Double?)
        ' The result is typed as the interface, so callers see only IDictionary members, whichever
        ' concrete dictionary was stored.
        Return [Get](Of System.Collections.Generic.IDictionary(Of String, Double?))(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.UnitOfMeasureConversions, extra))
    End Function

    ''' <summary>
    ''' Removes for UnitOfMeasureConversions
    ''' </summary>
    Public Shared Function RemoveUnitOfMeasureConversions(Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of String, Double?)
        ' Key for the unit conversion dictionary, shared by the message and the removal.
        Dim key As String = MakeCacheKey(CacheKeys.UnitOfMeasureConversions, extra)

        ' Sends the clear message for the conversions before dropping them locally, with the same
        ' argument pattern as the other groups.
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)

        ' Returns the removed dictionary as the generic Remove reports it, typed as the interface.
        Return Remove(Of System.Collections.Generic.IDictionary(Of String, Double?))(key)
    End Function

    ''' <summary>
    ''' Inserts for UnitOfMeasureConversions
    ''' </summary>
    Public Shared Sub InsertUnitOfMeasureConversions(ByVal value As System.Collections.Generic.IDictionary(Of String, Double?), Optional ByVal extra As String = "")
        ' Shortest overload for the conversion dictionary, passing only key and value.
        Insert(Of System.Collections.Generic.IDictionary(Of String, Double?))(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.UnitOfMeasureConversions, extra), value)
    End Sub

    ''' <summary>
    ''' Inserts for UnitOfMeasureConversions
    ''' </summary>
    Public Shared Sub InsertUnitOfMeasureConversions(ByVal value As System.Collections.Generic.IDictionary(Of String, Double?), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        ' Adds a dependency to the conversion entry; the remaining settings stay with the generic
        ' Insert.
        Insert(Of System.Collections.Generic.IDictionary(Of String, Double?))(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.UnitOfMeasureConversions, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Inserts for UnitOfMeasureConversions
    ''' </summary>
    Public Shared Sub InsertUnitOfMeasureConversions(ByVal value As System.Collections.Generic.IDictionary(Of String, Double?), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ' Forwards the dependency and both expirations for the conversion dictionary.
        Insert(Of System.Collections.Generic.IDictionary(Of String, Double?))(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.UnitOfMeasureConversions, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Inserts for UnitOfMeasureConversions
    ''' </summary>
    Public Shared Sub InsertUnitOfMeasureConversions(ByVal value As System.Collections.Generic.IDictionary(Of String, Double?), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ' Full overload for the conversion dictionary, forwarding all six cache settings.
        Insert(Of System.Collections.Generic.IDictionary(Of String, Double?))(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.UnitOfMeasureConversions, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub


#End Region

#Region "PollPosConfigurations"

    ''' <summary>
    ''' Adds for PollPosConfigurations
    ''' </summary>
    Public Shared Function AddPollPosConfigurations(ByVal value As System.Collections.Generic.IDictionary(Of Int64, Brinofen.BusinessObjects.PollConfiguration), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Int64, Brinofen.BusinessObjects.PollConfiguration)
        ' The inner dictionary is keyed by Int64 and holds PollConfiguration objects. Those inner
        ' keys have no part in the cache key, which comes only from
        ' CacheKeys.PollPosConfigurations and extra.
        Return Add(Of System.Collections.Generic.IDictionary(Of Int64, Brinofen.BusinessObjects.PollConfiguration))(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.PollPosConfigurations, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Gets for PollPosConfigurations
    ''' </summary>
    Public Shared Function GetPollPosConfigurations(Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Int64, Brinofen.BusinessObjects.PollConfiguration)
        ' Returns the Int64-keyed configuration dictionary stored for this extra; a lookup of one
        ' configuration by its Int64 key is left to the caller.
        Return [Get](Of System.Collections.Generic.IDictionary(Of Int64, Brinofen.BusinessObjects.PollConfiguration))(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.PollPosConfigurations, extra))
    End Function

    ''' <summary>
    ''' Removes for PollPosConfigurations
    ''' </summary>
    Public Shared Function RemovePollPosConfigurations(Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Int64, Brinofen.BusinessObjects.PollConfiguration)
        ' Key for the poll configuration dictionary, used for both the message and the removal.
        Dim key As String = MakeCacheKey(CacheKeys.PollPosConfigurations, extra)

        ' Notification precedes the local removal; if it throws, the dictionary remains cached.
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)

        ' Returns the removed configuration dictionary as reported by the generic Remove.
        Return Remove(Of System.Collections.Generic.IDictionary(Of Int64, Brinofen.BusinessObjects.PollConfiguration))(key)
    End Function

    ''' <summary>
    ''' Inserts for PollPosConfigurations
    ''' </summary>
    Public Shared Sub InsertPollPosConfigurations(ByVal value As System.Collections.Generic.IDictionary(Of Int64, Brinofen.BusinessObjects.PollConfiguration), Optional ByVal extra As String = "")
        ' Key-and-value-only overload for the poll configurations.
        Insert(Of System.Collections.Generic.IDictionary(Of Int64, Brinofen.BusinessObjects.PollConfiguration))(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.PollPosConfigurations, extra), value)
    End Sub

    ''' <summary>
    ''' Inserts for PollPosConfigurations
    ''' </summary>
    Public Shared Sub InsertPollPosConfigurations(ByVal value As System.Collections.Generic.IDictionary(Of Int64, Brinofen.BusinessObjects.PollConfiguration), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        ' Dependency-only overload for the poll configurations.
        Insert(Of System.Collections.Generic.IDictionary(Of Int64, Brinofen.BusinessObjects.PollConfiguration))(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.PollPosConfigurations, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Inserts for PollPosConfigurations
    ''' </summary>
    Public Shared Sub InsertPollPosConfigurations(ByVal value As System.Collections.Generic.IDictionary(Of Int64, Brinofen.BusinessObjects.PollConfiguration), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ' Forwards the dependency and both expirations for the poll configurations.
        Insert(Of System.Collections.Generic.IDictionary(Of Int64, Brinofen.BusinessObjects.PollConfiguration))(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.PollPosConfigurations, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Inserts for PollPosConfigurations
    ''' </summary>
    Public Shared Sub InsertPollPosConfigurations(ByVal value As System.Collections.Generic.IDictionary(Of Int64, Brinofen.BusinessObjects.PollConfiguration), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ' Full overload for the poll configurations, all six settings forwarded.
        Insert(Of System.Collections.Generic.IDictionary(Of Int64, Brinofen.BusinessObjects.PollConfiguration))(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.PollPosConfigurations, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub


#End Region

#Region "PollPosSettings"

    ''' <summary>
    ''' Adds for PollPosSettings
    ''' </summary>
    Public Shared Function AddPollPosSettings(ByVal value As System.Collections.Generic.IDictionary(Of String, Brinofen.BusinessObjects.PollPos), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of String, Brinofen.BusinessObjects.PollPos)
        ' Differs from the poll configuration group in both inner key type, String instead of
        ' Int64, and value type, PollPos. It uses its own CacheKeys member, so the two
        ' dictionaries never share an entry.
        Return Add(Of System.Collections.Generic.IDictionary(Of String, Brinofen.BusinessObjects.PollPos))(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.PollPosSettings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Gets for PollPosSettings
    ''' </summary>
    Public Shared Function GetPollPosSettings(Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of String, Brinofen.BusinessObjects.PollPos)
        ' Returns the String-keyed PollPos dictionary for this extra through the generic Get.
        Return [Get](Of System.Collections.Generic.IDictionary(Of String, Brinofen.BusinessObjects.PollPos))(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.PollPosSettings, extra))
    End Function

    ''' <summary>
    ''' Removes for PollPosSettings
    ''' </summary>
    Public Shared Function RemovePollPosSettings(Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of String, Brinofen.BusinessObjects.PollPos)
        ' Key for the poll settings dictionary, computed once for both steps below.
        Dim key As String = MakeCacheKey(CacheKeys.PollPosSettings, extra)

        ' Sends the clear message for the poll settings before the local removal.
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)

        ' Returns the removed poll settings dictionary as the generic Remove reports it.
        Return Remove(Of System.Collections.Generic.IDictionary(Of String, Brinofen.BusinessObjects.PollPos))(key)
    End Function

    ''' <summary>
    ''' Inserts for PollPosSettings
    ''' </summary>
    Public Shared Sub InsertPollPosSettings(ByVal value As System.Collections.Generic.IDictionary(Of String, Brinofen.BusinessObjects.PollPos), Optional ByVal extra As String = "")
        ' Key-and-value-only overload for the poll settings.
        Insert(Of System.Collections.Generic.IDictionary(Of String, Brinofen.BusinessObjects.PollPos))(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.PollPosSettings, extra), value)
    End Sub

    ''' <summary>
    ''' Inserts for PollPosSettings
    ''' </summary>
    Public Shared Sub InsertPollPosSettings(ByVal value As System.Collections.Generic.IDictionary(Of String, Brinofen.BusinessObjects.PollPos), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        ' Dependency-only overload for the poll settings.
        Insert(Of System.Collections.Generic.IDictionary(Of String, Brinofen.BusinessObjects.PollPos))(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.PollPosSettings, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Inserts for PollPosSettings
    ''' </summary>
    Public Shared Sub InsertPollPosSettings(ByVal value As System.Collections.Generic.IDictionary(Of String, Brinofen.BusinessObjects.PollPos), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ' Forwards the dependency and both expirations for the poll settings.
        Insert(Of System.Collections.Generic.IDictionary(Of String, Brinofen.BusinessObjects.PollPos))(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.PollPosSettings, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Inserts for PollPosSettings
    ''' </summary>
    Public Shared Sub InsertPollPosSettings(ByVal value As System.Collections.Generic.IDictionary(Of String, Brinofen.BusinessObjects.PollPos), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ' Full overload for the poll settings, forwarding all six settings.
        Insert(Of System.Collections.Generic.IDictionary(Of String, Brinofen.BusinessObjects.PollPos))(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.PollPosSettings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub


#End Region

#Region "Dashboards"

    ''' <summary>
    ''' Adds for Dashboards
    ''' </summary>
    Public Shared Function AddDashboards(ByVal value As DashboardCollection, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As DashboardCollection
        ' Stores a DashboardCollection under CacheKeys.Dashboards and returns what the generic Add
        ' returns, typed as DashboardCollection.
        Return Add(Of DashboardCollection)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.Dashboards, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Gets for Dashboards
    ''' </summary>
    Public Shared Function GetDashboards(Optional ByVal extra As String = "") As DashboardCollection
        ' Typed read of the dashboards for this extra; different extra values keep separate
        ' collections.
        Return [Get](Of DashboardCollection)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.Dashboards, extra))
    End Function

    ''' <summary>
    ''' Removes for Dashboards
    ''' </summary>
    Public Shared Function RemoveDashboards(Optional ByVal extra As String = "") As DashboardCollection
        ' Key for the dashboards, shared by the message and the removal.
        Dim key As String = MakeCacheKey(CacheKeys.Dashboards, extra)

        ' Same notify-then-remove order as every single-entry removal here.
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)

        ' Returns the removed DashboardCollection as reported by the generic Remove.
        Return Remove(Of DashboardCollection)(key)
    End Function

    ''' <summary>
    ''' Inserts for Dashboards
    ''' </summary>
    Public Shared Sub InsertDashboards(ByVal value As DashboardCollection, Optional ByVal extra As String = "")
        ' Key-and-value-only overload for the dashboards.
        Insert(Of DashboardCollection)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.Dashboards, extra), value)
    End Sub

    ''' <summary>
    ''' Inserts for Dashboards
    ''' </summary>
    Public Shared Sub InsertDashboards(ByVal value As DashboardCollection, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        ' Dependency-only overload for the dashboards.
        Insert(Of DashboardCollection)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.Dashboards, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Inserts for Dashboards
    ''' </summary>
    Public Shared Sub InsertDashboards(ByVal value As DashboardCollection, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ' Forwards the dependency and both expirations for the dashboards.
        Insert(Of DashboardCollection)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.Dashboards, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Inserts for Dashboards
    ''' </summary>
    Public Shared Sub InsertDashboards(ByVal value As DashboardCollection, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ' Full overload for the dashboards, forwarding all six cache settings.
        Insert(Of DashboardCollection)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.Dashboards, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub


#End Region

#Region "SalesInfo"

    ''' <summary>
    ''' Adds for EntitySalesInfo
    ''' </summary>
    Public Shared Function AddEntitySalesInfo(ByVal value As KPISalesInfo, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As KPISalesInfo
        ' The region is named SalesInfo, but the key and method names use EntitySalesInfo, and the
        ' value type is KPISalesInfo. A search by region name alone will miss these members.
        Return Add(Of KPISalesInfo)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.EntitySalesInfo, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Gets for EntitySalesInfo
    ''' </summary>
    Public Shared Function GetEntitySalesInfo(Optional ByVal extra As String = "") As KPISalesInfo
        ' Returns the KPISalesInfo stored under the EntitySalesInfo key for this extra.
        Return [Get](Of KPISalesInfo)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.EntitySalesInfo, extra))
    End Function

    ''' <summary>
    ''' Removes for EntitySalesInfo
    ''' </summary>
    Public Shared Function RemoveEntitySalesInfo(Optional ByVal extra As String = "") As KPISalesInfo
        ' Key for the sales info entry, shared by the message and the removal.
        Dim key As String = MakeCacheKey(CacheKeys.EntitySalesInfo, extra)

        ' Notification for the sales info key, sent before the local entry is dropped.
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)

        ' Returns the removed KPISalesInfo as reported by the generic Remove.
        Return Remove(Of KPISalesInfo)(key)
    End Function

    ''' <summary>
    ''' Inserts for EntitySalesInfo
    ''' </summary>
    Public Shared Sub InsertEntitySalesInfo(ByVal value As KPISalesInfo, Optional ByVal extra As String = "")
        ' Key-and-value-only overload for the sales info.
        Insert(Of KPISalesInfo)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.EntitySalesInfo, extra), value)
    End Sub

    ''' <summary>
    ''' Inserts for EntitySalesInfo
    ''' </summary>
    Public Shared Sub InsertEntitySalesInfo(ByVal value As KPISalesInfo, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        ' Dependency-only overload for the sales info.
        Insert(Of KPISalesInfo)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.EntitySalesInfo, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Inserts for EntitySalesInfo
    ''' </summary>
    Public Shared Sub InsertEntitySalesInfo(ByVal value As KPISalesInfo, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ' Forwards the dependency and both expirations for the sales info.
        Insert(Of KPISalesInfo)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.EntitySalesInfo, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Inserts for EntitySalesInfo
    ''' </summary>
    Public Shared Sub InsertEntitySalesInfo(ByVal value As KPISalesInfo, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ' Full overload for the sales info, forwarding all six settings.
        Insert(Of KPISalesInfo)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.EntitySalesInfo, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub


#End Region

#Region "ConfigurationSetting"

    ''' <summary>
    ''' Adds for configuration
    ''' </summary>
    Public Shared Function AddConfigurationSettings(ByVal value As ConfigurationSettingCache, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As ConfigurationSettingCache
        ' Stores a ConfigurationSettingCache under CacheKeys.ConfigurationSettings. This Add is
        ' the only configuration wrapper that accepts a dependency, expirations, priority or
        ' callback.
        Return Add(Of ConfigurationSettingCache)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ConfigurationSettings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Gets for configuration
    ''' </summary>
    Public Shared Function GetConfigurationSettings(Optional ByVal extra As String = "") As ConfigurationSettingCache
        ' Typed read of the configuration settings for this extra. Individual entries can be kept
        ' apart by extra and then cleared together by RemoveConfigurationSettingsMulti.
        Return [Get](Of ConfigurationSettingCache)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ConfigurationSettings, extra))
    End Function

    ''' <summary>
    ''' Removes for configuration
    ''' </summary>
    Public Shared Function RemoveConfigurationSettings(Optional ByVal extra As String = "") As ConfigurationSettingCache
        ' Key for one configuration entry; unlike the multi removal below, it includes the
        ' caller's extra.
        Dim key As String = MakeCacheKey(CacheKeys.ConfigurationSettings, extra)

        ' Single-entry notification with False, in contrast to the True sent by the multi removal.
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)

        ' Returns the removed ConfigurationSettingCache as reported by the generic Remove.
        Return Remove(Of ConfigurationSettingCache)(key)
    End Function

    ''' <summary>
    ''' Removes Multiple for config setting
    ''' </summary>
    Public Shared Sub RemoveConfigurationSettingsMulti()

        ' Builds the key with an explicit empty extra, the same key the single-entry wrappers
        ' produce when extra is left at its default. Entries stored with a non-empty extra fall
        ' under this prefix only if MakeCacheKey places the extra after the base part.
        Dim key As String = MakeCacheKey(CacheKeys.ConfigurationSettings, "")

        ' Passes True where single-entry removals pass False, and the local step that follows is
        ' RemoveMulti rather than Remove. The message is still sent first, so a throw here skips
        ' the local removal.
        SendClearCacheMessageToServerManager(key, True, Nothing, Nothing)

        ' Remove all configurations starting with key
        RemoveMulti(key)
    End Sub

    ''' <summary>
    ''' Inserts for configuration
    ''' </summary>
    Public Shared Sub InsertConfigurationSettings(ByVal value As ConfigurationSettingCache, Optional ByVal extra As String = "")
        ' The only Insert overload for configuration settings. Unlike the other groups, there is
        ' no Insert taking a dependency, expirations, priority or callback, so those are always
        ' left to the two-argument generic Insert.
        Insert(Of ConfigurationSettingCache)(Brinofen.Services.ServiceCache.MakeCacheKey(CacheKeys.ConfigurationSettings, extra), value)
    End Sub


#End Region

End Class
