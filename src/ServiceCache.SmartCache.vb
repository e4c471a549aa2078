Option Explicit On
Option Strict On

Imports System
Imports System.Web.Caching
Imports System.Collections.Generic
Imports System.Xml.Xsl
Imports System.Web
Imports Brinofen.Services.BaseSystem.Polling

Imports Brinofen.BusinessObjects
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Reporting.BusinessObjects
Imports Brinofen.Forecasting.BusinessObjects
Imports Brinofen.XsltExports.BusinessObjects

Partial Public Class ServiceCache

#Region " Cache Access Methods "

#Region " Common.CacheKeys.BankingSettings "
    ''' <summary>
    ''' Stores a dictionary of banking settings keyed by Long and forwards the full set of cache
    ''' options: dependencies, absolute and sliding expiration, priority and removal callback. In
    ''' this class part it is the one wrapper for the BankingSettings key. Any code that reads or
    ''' removes this entry has to rebuild the key from CacheKeys.BankingSettings and the same extra
    ''' through MakeCacheKey. No clear-cache message is sent when the value is written.
    ''' </summary>
    Public Shared Sub InsertBankingSettings(ByVal value As System.Collections.Generic.IDictionary(Of Long, Brinofen.BusinessObjects.BankingSettings), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, Brinofen.BusinessObjects.BankingSettings))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.BankingSettings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
#End Region

#Region " Common.CacheKeys.FloatCountSettings "
    ''' <summary>
    ''' Returns what ServiceCache.Add(Of T) yields for the FloatCountSettings key, typed as the same
    ''' dictionary. The generic helper decides what that result holds, so callers should not assume
    ''' it is the value they passed in.
    ''' </summary>
    Public Shared Function AddFloatCountSettings(ByVal value As System.Collections.Generic.IDictionary(Of Long, Brinofen.BusinessObjects.FloatCountSettings), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Long, Brinofen.BusinessObjects.FloatCountSettings)
        Return ServiceCache.Add(Of System.Collections.Generic.IDictionary(Of Long, Brinofen.BusinessObjects.FloatCountSettings))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.FloatCountSettings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Rebuilds the key from CacheKeys.FloatCountSettings and extra and returns the typed entry.
    ''' For example, settings inserted with extra "7" are reached by GetFloatCountSettings("7").
    ''' GetFloatCountSettings() passes the default extra instead, which is a different input to
    ''' MakeCacheKey.
    ''' </summary>
    Public Shared Function GetFloatCountSettings(Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Long, Brinofen.BusinessObjects.FloatCountSettings)
        Return ServiceCache.Get(Of System.Collections.Generic.IDictionary(Of Long, Brinofen.BusinessObjects.FloatCountSettings))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.FloatCountSettings, extra))
    End Function

    ''' <summary>
    ''' Removal happens in two steps that share one key string. The clear-cache message goes out
    ''' first, and then the local entry is dropped and whatever ServiceCache.Remove returns for it
    ''' is passed back to the caller.
    ''' </summary>
    Public Shared Function RemoveFloatCountSettings(Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Long, Brinofen.BusinessObjects.FloatCountSettings)
        ' The key is built once and reused by both steps, so the message and the local removal
        ' always name the same entry, whatever extra the caller supplies.
        Dim cacheKey As String = ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.FloatCountSettings, extra)

        'Send clear cache message to server manager
        ServiceCache.SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)

        ' The message was sent without first checking that the entry exists here. A call for a key
        ' that was never inserted still sends the message before this removal runs.
        Return ServiceCache.Remove(Of System.Collections.Generic.IDictionary(Of Long, Brinofen.BusinessObjects.FloatCountSettings))(cacheKey)
    End Function

    ''' <summary>
    ''' This is the shortest Insert overload. Only the key and value are forwarded, so every other
    ''' cache option comes from the two-argument ServiceCache.Insert overload.
    ''' </summary>
    Public Shared Sub InsertFloatCountSettings(ByVal value As System.Collections.Generic.IDictionary(Of Long, Brinofen.BusinessObjects.FloatCountSettings), Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, Brinofen.BusinessObjects.FloatCountSettings))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.FloatCountSettings, extra), value)
    End Sub

    ''' <summary>
    ''' Adds a CacheDependency. Expiration, priority and callback are left to the three-argument
    ''' generic overload.
    ''' </summary>
    Public Shared Sub InsertFloatCountSettings(ByVal value As System.Collections.Generic.IDictionary(Of Long, Brinofen.BusinessObjects.FloatCountSettings), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, Brinofen.BusinessObjects.FloatCountSettings))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.FloatCountSettings, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Adds absolute and sliding expirations next to the dependency. Priority and the removal
    ''' callback still come from the five-argument generic overload.
    ''' </summary>
    Public Shared Sub InsertFloatCountSettings(ByVal value As System.Collections.Generic.IDictionary(Of Long, Brinofen.BusinessObjects.FloatCountSettings), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, Brinofen.BusinessObjects.FloatCountSettings))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.FloatCountSettings, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Forwards every option, with the same parameter list as AddFloatCountSettings but no return
    ''' value. None of these Insert overloads sends a clear-cache message; only
    ''' RemoveFloatCountSettings does.
    ''' </summary>
    Public Shared Sub InsertFloatCountSettings(ByVal value As System.Collections.Generic.IDictionary(Of Long, Brinofen.BusinessObjects.FloatCountSettings), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, Brinofen.BusinessObjects.FloatCountSettings))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.FloatCountSettings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
#End Region


#Region " Xml.CacheKeys.XsltTransformer "
    ''' <summary>
    ''' Caches a compiled XslCompiledTransform under the XsltTransformer key, so later callers can
    ''' reuse a stylesheet that is already compiled instead of loading it again. Every transform
    ''' shares this one CacheKeys member, so different stylesheets need different extra values. Two
    ''' transforms with the same extra would resolve to the same key.
    ''' </summary>
    Public Shared Function AddXsltTransformer(ByVal value As XslCompiledTransform, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As XslCompiledTransform
        Return ServiceCache.Add(Of XslCompiledTransform)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.XsltTransformer, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the transform stored for this extra. The wrapper does only the lookup; if the result
    ''' is not a usable transform, loading and storing one is left to the caller.
    ''' </summary>
    Public Shared Function GetXsltTransformer(Optional ByVal extra As String = "") As XslCompiledTransform
        Return ServiceCache.Get(Of XslCompiledTransform)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.XsltTransformer, extra))
    End Function

    ''' <summary>
    ''' Uses the same message-then-remove order as the other Remove wrappers, applied to the
    ''' transform entry for the given extra.
    ''' </summary>
    Public Shared Function RemoveXsltTransformer(Optional ByVal extra As String = "") As XslCompiledTransform
        Dim cacheKey As String = ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.XsltTransformer, extra)

        'Send clear cache message to server manager
        ServiceCache.SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)

        ' Hands back the removed transform exactly as ServiceCache.Remove(Of XslCompiledTransform)
        ' yields it.
        Return ServiceCache.Remove(Of XslCompiledTransform)(cacheKey)
    End Function

    ''' <summary>
    ''' Stores the transform with only key and value, leaving all other options to the generic
    ''' Insert overload's defaults.
    ''' </summary>
    Public Shared Sub InsertXsltTransformer(ByVal value As XslCompiledTransform, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of XslCompiledTransform)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.XsltTransformer, extra), value)
    End Sub

    ''' <summary>
    ''' Forwards a CacheDependency, such as a file dependency from System.Web.Caching, unchanged.
    ''' The wrapper does not build or check the dependency itself.
    ''' </summary>
    Public Shared Sub InsertXsltTransformer(ByVal value As XslCompiledTransform, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of XslCompiledTransform)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.XsltTransformer, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Forwards the dependency together with the absolute and sliding expirations, passed straight
    ''' through without adjustment.
    ''' </summary>
    Public Shared Sub InsertXsltTransformer(ByVal value As XslCompiledTransform, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of XslCompiledTransform)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.XsltTransformer, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Full overload. The onRemoveCallback is forwarded as given, so code that must react when the
    ''' transform leaves the cache has to be supplied here or through AddXsltTransformer.
    ''' </summary>
    Public Shared Sub InsertXsltTransformer(ByVal value As XslCompiledTransform, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of XslCompiledTransform)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.XsltTransformer, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
#End Region

#Region " Framework.CacheKeys.ModifierRules "
    ''' <summary>
    ''' The modifier rules are held as one dictionary from Long to a List of ModifierRule. A single
    ''' cache entry therefore carries every rule list for every Long key in it. The Add result is
    ''' whatever ServiceCache.Add(Of T) yields for the ModifierRules key.
    ''' </summary>
    Public Shared Function AddModifierRules(ByVal value As System.Collections.Generic.IDictionary(Of Long, System.Collections.Generic.List(Of Brinofen.Inventory.BusinessObjects.ModifierRule)), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Long, System.Collections.Generic.List(Of Brinofen.Inventory.BusinessObjects.ModifierRule))
        Return ServiceCache.Add(Of System.Collections.Generic.IDictionary(Of Long, System.Collections.Generic.List(Of Brinofen.Inventory.BusinessObjects.ModifierRule)))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.ModifierRules, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the whole dictionary in one lookup. The wrapper does no indexing and no null
    ''' handling, so reaching one rule list means indexing the returned dictionary with its Long
    ''' key.
    ''' </summary>
    Public Shared Function GetModifierRules(Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Long, System.Collections.Generic.List(Of Brinofen.Inventory.BusinessObjects.ModifierRule))
        Return ServiceCache.Get(Of System.Collections.Generic.IDictionary(Of Long, System.Collections.Generic.List(Of Brinofen.Inventory.BusinessObjects.ModifierRule)))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.ModifierRules, extra))
    End Function

    ''' <summary>
    ''' Clears the modifier rules entry for this extra, sending the message before the local removal
    ''' as the other Remove wrappers do.
    ''' </summary>
    Public Shared Function RemoveModifierRules(Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Long, System.Collections.Generic.List(Of Brinofen.Inventory.BusinessObjects.ModifierRule))
        ' One key string feeds both the message and the removal. An entry stored under a different
        ' extra is not affected.
        Dim cacheKey As String = ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.ModifierRules, extra)

        'Send clear cache message to server manager
        ServiceCache.SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)

        ' Returns the removed dictionary as ServiceCache.Remove yields it.
        Return ServiceCache.Remove(Of System.Collections.Generic.IDictionary(Of Long, System.Collections.Generic.List(Of Brinofen.Inventory.BusinessObjects.ModifierRule)))(cacheKey)
    End Function

    ''' <summary>
    ''' Same overload chain as the other regions. This one forwards key and value only, and each
    ''' longer overload below adds, in turn, a dependency, then the expirations, then priority and
    ''' callback.
    ''' </summary>
    Public Shared Sub InsertModifierRules(ByVal value As System.Collections.Generic.IDictionary(Of Long, System.Collections.Generic.List(Of Brinofen.Inventory.BusinessObjects.ModifierRule)), Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, System.Collections.Generic.List(Of Brinofen.Inventory.BusinessObjects.ModifierRule)))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.ModifierRules, extra), value)
    End Sub

    ''' <summary>
    ''' Forwards a CacheDependency with the rules dictionary.
    ''' </summary>
    Public Shared Sub InsertModifierRules(ByVal value As System.Collections.Generic.IDictionary(Of Long, System.Collections.Generic.List(Of Brinofen.Inventory.BusinessObjects.ModifierRule)), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, System.Collections.Generic.List(Of Brinofen.Inventory.BusinessObjects.ModifierRule)))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.ModifierRules, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Forwards the dependency and both expirations for the rules dictionary.
    ''' </summary>
    Public Shared Sub InsertModifierRules(ByVal value As System.Collections.Generic.IDictionary(Of Long, System.Collections.Generic.List(Of Brinofen.Inventory.BusinessObjects.ModifierRule)), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, System.Collections.Generic.List(Of Brinofen.Inventory.BusinessObjects.ModifierRule)))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.ModifierRules, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Forwards every option for the rules dictionary. Like the other Insert overloads, it sends no
    ''' clear-cache message.
    ''' </summary>
    Public Shared Sub InsertModifierRules(ByVal value As System.Collections.Generic.IDictionary(Of Long, System.Collections.Generic.List(Of Brinofen.Inventory.BusinessObjects.ModifierRule)), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, System.Collections.Generic.List(Of Brinofen.Inventory.BusinessObjects.ModifierRule)))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.ModifierRules, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
#End Region


#Region " CacheKeys.EntitySalesItems "
    ''' <summary>
    ''' Stores an EntitySalesItemCache object from the Polling.SmartCache namespace under the
    ''' EntitySalesItems key. Unlike the dictionary-valued regions, the value here is a single
    ''' object of that type. The return value is whatever the generic Add yields, typed as
    ''' EntitySalesItemCache.
    ''' </summary>
    Public Shared Function AddEntitySalesItems(ByVal value As Brinofen.Services.BaseSystem.Polling.SmartCache.EntitySalesItemCache, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As Brinofen.Services.BaseSystem.Polling.SmartCache.EntitySalesItemCache
        Return ServiceCache.Add(Of Brinofen.Services.BaseSystem.Polling.SmartCache.EntitySalesItemCache)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntitySalesItems, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Looks up the EntitySalesItemCache entry by the EntitySalesItems key and extra, returning it
    ''' with its concrete type so callers need no cast.
    ''' </summary>
    Public Shared Function GetEntitySalesItems(Optional ByVal extra As String = "") As Brinofen.Services.BaseSystem.Polling.SmartCache.EntitySalesItemCache
        Return ServiceCache.Get(Of Brinofen.Services.BaseSystem.Polling.SmartCache.EntitySalesItemCache)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntitySalesItems, extra))
    End Function

    ''' <summary>
    ''' The message is sent for the EntitySalesItems key before the local entry is removed.
    ''' </summary>
    Public Shared Function RemoveEntitySalesItems(Optional ByVal extra As String = "") As Brinofen.Services.BaseSystem.Polling.SmartCache.EntitySalesItemCache
        Dim cacheKey As String = ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntitySalesItems, extra)

        'Send clear cache message to server manager
        ServiceCache.SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)

        ' Returns the removed EntitySalesItemCache as the generic Remove yields it.
        Return ServiceCache.Remove(Of Brinofen.Services.BaseSystem.Polling.SmartCache.EntitySalesItemCache)(cacheKey)
    End Function

    ''' <summary>
    ''' Stores the sales item cache object with default options beyond key and value.
    ''' </summary>
    Public Shared Sub InsertEntitySalesItems(ByVal value As Brinofen.Services.BaseSystem.Polling.SmartCache.EntitySalesItemCache, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Brinofen.Services.BaseSystem.Polling.SmartCache.EntitySalesItemCache)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntitySalesItems, extra), value)
    End Sub

    ''' <summary>
    ''' Adds a CacheDependency for the sales item cache entry.
    ''' </summary>
    Public Shared Sub InsertEntitySalesItems(ByVal value As Brinofen.Services.BaseSystem.Polling.SmartCache.EntitySalesItemCache, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Brinofen.Services.BaseSystem.Polling.SmartCache.EntitySalesItemCache)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntitySalesItems, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Adds the dependency and both expirations for the sales item cache entry.
    ''' </summary>
    Public Shared Sub InsertEntitySalesItems(ByVal value As Brinofen.Services.BaseSystem.Polling.SmartCache.EntitySalesItemCache, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Brinofen.Services.BaseSystem.Polling.SmartCache.EntitySalesItemCache)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntitySalesItems, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Forwards every option, including priority and removal callback, for the sales item cache
    ''' entry.
    ''' </summary>
    Public Shared Sub InsertEntitySalesItems(ByVal value As Brinofen.Services.BaseSystem.Polling.SmartCache.EntitySalesItemCache, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Brinofen.Services.BaseSystem.Polling.SmartCache.EntitySalesItemCache)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntitySalesItems, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
#End Region

#Region " CacheKeys.TranslationsByTitle "
    ''' <summary>
    ''' Stores a TranslationsByTitleCache object under the TranslationsByTitle key. The
    ''' TranslationsByCode region below has the same shape but a separate key and type, so writing
    ''' one of them does not change the other entry.
    ''' </summary>
    Public Shared Function AddTranslationsByTitle(ByVal value As Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByTitleCache, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByTitleCache
        Return ServiceCache.Add(Of Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByTitleCache)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.TranslationsByTitle, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the TranslationsByTitleCache entry for this extra, typed to that class.
    ''' </summary>
    Public Shared Function GetTranslationsByTitle(Optional ByVal extra As String = "") As Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByTitleCache
        Return ServiceCache.Get(Of Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByTitleCache)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.TranslationsByTitle, extra))
    End Function

    ''' <summary>
    ''' Clears the TranslationsByTitle entry with the usual message-then-remove order. It does not
    ''' touch the TranslationsByCode entry.
    ''' </summary>
    Public Shared Function RemoveTranslationsByTitle(Optional ByVal extra As String = "") As Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByTitleCache
        Dim cacheKey As String = ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.TranslationsByTitle, extra)

        'Send clear cache message to server manager
        ServiceCache.SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)

        ' Returns the removed TranslationsByTitleCache from the generic Remove.
        Return ServiceCache.Remove(Of Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByTitleCache)(cacheKey)
    End Function

    ''' <summary>
    ''' Stores the title translations with only key and value forwarded.
    ''' </summary>
    Public Shared Sub InsertTranslationsByTitle(ByVal value As Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByTitleCache, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByTitleCache)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.TranslationsByTitle, extra), value)
    End Sub

    ''' <summary>
    ''' Adds a CacheDependency for the title translations entry.
    ''' </summary>
    Public Shared Sub InsertTranslationsByTitle(ByVal value As Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByTitleCache, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByTitleCache)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.TranslationsByTitle, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Adds the dependency and both expirations for the title translations entry.
    ''' </summary>
    Public Shared Sub InsertTranslationsByTitle(ByVal value As Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByTitleCache, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByTitleCache)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.TranslationsByTitle, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Forwards every option for the title translations entry.
    ''' </summary>
    Public Shared Sub InsertTranslationsByTitle(ByVal value As Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByTitleCache, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByTitleCache)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.TranslationsByTitle, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
#End Region

#Region " CacheKeys.TranslationsByCode "
    ''' <summary>
    ''' Stores a TranslationsByCodeCache object under the TranslationsByCode key. Its entries are
    ''' independent of the TranslationsByTitle ones even when both use the same extra, because the
    ''' CacheKeys member passed to MakeCacheKey differs.
    ''' </summary>
    Public Shared Function AddTranslationsByCode(ByVal value As Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByCodeCache, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByCodeCache
        Return ServiceCache.Add(Of Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByCodeCache)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.TranslationsByCode, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the TranslationsByCodeCache entry for this extra, typed to that class.
    ''' </summary>
    Public Shared Function GetTranslationsByCode(Optional ByVal extra As String = "") As Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByCodeCache
        Return ServiceCache.Get(Of Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByCodeCache)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.TranslationsByCode, extra))
    End Function

    ''' <summary>
    ''' Clears only the TranslationsByCode entry for this extra, sending the message first.
    ''' </summary>
    Public Shared Function RemoveTranslationsByCode(Optional ByVal extra As String = "") As Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByCodeCache
        Dim cacheKey As String = ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.TranslationsByCode, extra)

        'Send clear cache message to server manager
        ServiceCache.SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)

        ' Returns the removed TranslationsByCodeCache from the generic Remove.
        Return ServiceCache.Remove(Of Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByCodeCache)(cacheKey)
    End Function

    ''' <summary>
    ''' Stores the code translations with only key and value forwarded.
    ''' </summary>
    Public Shared Sub InsertTranslationsByCode(ByVal value As Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByCodeCache, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByCodeCache)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.TranslationsByCode, extra), value)
    End Sub

    ''' <summary>
    ''' Adds a CacheDependency for the code translations entry.
    ''' </summary>
    Public Shared Sub InsertTranslationsByCode(ByVal value As Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByCodeCache, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByCodeCache)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.TranslationsByCode, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Adds the dependency and both expirations for the code translations entry.
    ''' </summary>
    Public Shared Sub InsertTranslationsByCode(ByVal value As Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByCodeCache, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByCodeCache)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.TranslationsByCode, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Forwards every option for the code translations entry.
    ''' </summary>
    Public Shared Sub InsertTranslationsByCode(ByVal value As Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByCodeCache, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Brinofen.Services.BaseSystem.Polling.SmartCache.TranslationsByCodeCache)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.TranslationsByCode, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
#End Region


#Region " CacheKeys.PeriodClose "
    ''' <summary>
    ''' The value type here is Date?, a nullable date rather than a reference type. An empty Date?
    ''' is therefore a legal argument and a legal result of the Add call.
    ''' </summary>
    Public Shared Function AddPeriodClose(ByVal value As Date?, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As Date?
        Return ServiceCache.Add(Of Date?)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PeriodClose, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns a Date?, so callers should test HasValue before reading Value. Reading Value of an
    ''' empty nullable throws InvalidOperationException.
    ''' </summary>
    Public Shared Function GetPeriodClose(Optional ByVal extra As String = "") As Date?
        Return ServiceCache.Get(Of Date?)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PeriodClose, extra))
    End Function

    ''' <summary>
    ''' Removes the PeriodClose entry for this extra after sending the clear-cache message for the
    ''' same key.
    ''' </summary>
    Public Shared Function RemovePeriodClose(Optional ByVal extra As String = "") As Date?
        Dim cacheKey As String = ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PeriodClose, extra)

        'Send clear cache message to server manager
        ServiceCache.SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)

        ' The removed value comes back as a Date? and may be empty.
        Return ServiceCache.Remove(Of Date?)(cacheKey)
    End Function

    ''' <summary>
    ''' Calling InsertPeriodClose(Nothing) passes an empty Date? unchanged to ServiceCache.Insert(Of
    ''' Date?). What happens to an empty value is decided by that helper, not by this wrapper.
    ''' </summary>
    Public Shared Sub InsertPeriodClose(ByVal value As Date?, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Date?)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PeriodClose, extra), value)
    End Sub

    ''' <summary>
    ''' Adds a CacheDependency for the PeriodClose entry.
    ''' </summary>
    Public Shared Sub InsertPeriodClose(ByVal value As Date?, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Date?)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PeriodClose, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Adds the dependency and both expirations for the PeriodClose entry.
    ''' </summary>
    Public Shared Sub InsertPeriodClose(ByVal value As Date?, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Date?)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PeriodClose, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Forwards every option for the PeriodClose entry.
    ''' </summary>
    Public Shared Sub InsertPeriodClose(ByVal value As Date?, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Date?)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PeriodClose, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
#End Region


#Region " CacheKeys.EntityDailyStockBalanceCache "
    ''' <summary>
    ''' Stores a dictionary from Long to EntityDailyStockBalance under the
    ''' EntityDailyStockBalanceCache key. The wrapper names repeat the key's full name, including
    ''' its Cache suffix, so renaming the key means renaming every wrapper in this region.
    ''' </summary>
    Public Shared Function AddEntityDailyStockBalanceCache(ByVal value As System.Collections.Generic.IDictionary(Of Long, Brinofen.Inventory.BusinessObjects.EntityDailyStockBalance), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Long, Brinofen.Inventory.BusinessObjects.EntityDailyStockBalance)
        Return ServiceCache.Add(Of System.Collections.Generic.IDictionary(Of Long, Brinofen.Inventory.BusinessObjects.EntityDailyStockBalance))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityDailyStockBalanceCache, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the whole balance dictionary for this extra. Finding one balance means indexing the
    ''' result by its Long key.
    ''' </summary>
    Public Shared Function GetEntityDailyStockBalanceCache(Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Long, Brinofen.Inventory.BusinessObjects.EntityDailyStockBalance)
        Return ServiceCache.Get(Of System.Collections.Generic.IDictionary(Of Long, Brinofen.Inventory.BusinessObjects.EntityDailyStockBalance))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityDailyStockBalanceCache, extra))
    End Function

    ''' <summary>
    ''' Clears the balance dictionary entry with the message sent first, then removes the local
    ''' entry.
    ''' </summary>
    Public Shared Function RemoveEntityDailyStockBalanceCache(Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Long, Brinofen.Inventory.BusinessObjects.EntityDailyStockBalance)
        Dim cacheKey As String = ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityDailyStockBalanceCache, extra)

        'Send clear cache message to server manager
        ServiceCache.SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)

        ' Returns the removed dictionary as the generic Remove yields it.
        Return ServiceCache.Remove(Of System.Collections.Generic.IDictionary(Of Long, Brinofen.Inventory.BusinessObjects.EntityDailyStockBalance))(cacheKey)
    End Function

    ''' <summary>
    ''' Stores the balance dictionary with only key and value forwarded.
    ''' </summary>
    Public Shared Sub InsertEntityDailyStockBalanceCache(ByVal value As System.Collections.Generic.IDictionary(Of Long, Brinofen.Inventory.BusinessObjects.EntityDailyStockBalance), Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, Brinofen.Inventory.BusinessObjects.EntityDailyStockBalance))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityDailyStockBalanceCache, extra), value)
    End Sub

    ''' <summary>
    ''' Adds a CacheDependency for the balance dictionary.
    ''' </summary>
    Public Shared Sub InsertEntityDailyStockBalanceCache(ByVal value As System.Collections.Generic.IDictionary(Of Long, Brinofen.Inventory.BusinessObjects.EntityDailyStockBalance), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, Brinofen.Inventory.BusinessObjects.EntityDailyStockBalance))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityDailyStockBalanceCache, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Adds the dependency and both expirations for the balance dictionary.
    ''' </summary>
    Public Shared Sub InsertEntityDailyStockBalanceCache(ByVal value As System.Collections.Generic.IDictionary(Of Long, Brinofen.Inventory.BusinessObjects.EntityDailyStockBalance), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, Brinofen.Inventory.BusinessObjects.EntityDailyStockBalance))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityDailyStockBalanceCache, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Forwards every option for the balance dictionary.
    ''' </summary>
    Public Shared Sub InsertEntityDailyStockBalanceCache(ByVal value As System.Collections.Generic.IDictionary(Of Long, Brinofen.Inventory.BusinessObjects.EntityDailyStockBalance), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, Brinofen.Inventory.BusinessObjects.EntityDailyStockBalance))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityDailyStockBalanceCache, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
#End Region

#Region " CacheKeys.EntityId "
    ''' <summary>
    ''' Caches a single Long? under the EntityId key. Because the type is nullable, the Add result
    ''' can be an empty Long? and should be checked with HasValue.
    ''' </summary>
    Public Shared Function AddEntityId(ByVal value As Long?, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As Long?
        Return ServiceCache.Add(Of Long?)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityId, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the stored Long? for this extra. An empty result carries no id, and reading its
    ''' Value would throw.
    ''' </summary>
    Public Shared Function GetEntityId(Optional ByVal extra As String = "") As Long?
        Return ServiceCache.Get(Of Long?)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityId, extra))
    End Function

    ''' <summary>
    ''' Removes the EntityId entry after sending the clear-cache message.
    ''' </summary>
    Public Shared Function RemoveEntityId(Optional ByVal extra As String = "") As Long?
        ' CacheKeys is written without the ServiceCache prefix. Inside ServiceCache it resolves to
        ' the same member, so this key matches the one the other EntityId wrappers build for the
        ' same extra.
        Dim cacheKey As String = ServiceCache.MakeCacheKey(CacheKeys.EntityId, extra)

        'Send clear cache message to server manager
        ServiceCache.SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)

        ' Returns the removed Long? from the generic Remove.
        Return ServiceCache.Remove(Of Long?)(cacheKey)
    End Function

    ''' <summary>
    ''' Stores the id with only key and value forwarded.
    ''' </summary>
    Public Shared Sub InsertEntityId(ByVal value As Long?, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Long?)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityId, extra), value)
    End Sub

    ''' <summary>
    ''' Adds a CacheDependency for the EntityId entry.
    ''' </summary>
    Public Shared Sub InsertEntityId(ByVal value As Long?, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Long?)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityId, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Adds the dependency and both expirations for the EntityId entry.
    ''' </summary>
    Public Shared Sub InsertEntityId(ByVal value As Long?, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Long?)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityId, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Forwards every option for the EntityId entry.
    ''' </summary>
    Public Shared Sub InsertEntityId(ByVal value As Long?, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Long?)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityId, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
#End Region

#Region " CacheKeys.SalesItem "
    ''' <summary>
    ''' Stores a single SalesItem object rather than a collection, with the full set of cache
    ''' options, and returns what ServiceCache.Add(Of SalesItem) yields. In this class part it is
    ''' the one wrapper for the SalesItem key, so reading or removing the entry means rebuilding the
    ''' key from CacheKeys.SalesItem and the same extra.
    ''' </summary>
    Public Shared Function AddSalesItem(ByVal value As Brinofen.BusinessObjects.SalesItem, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As Brinofen.BusinessObjects.SalesItem
        Return ServiceCache.Add(Of Brinofen.BusinessObjects.SalesItem)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.SalesItem, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

#End Region

#End Region

End Class
