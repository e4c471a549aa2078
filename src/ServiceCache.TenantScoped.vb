Option Strict On

Imports System.Collections.Generic
Imports System.Web.Caching
Imports System.Xml.Serialization
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.BaseSystem.Rules
Imports Brinofen.BusinessObjects.Cash
Imports Brinofen.BusinessObjects.Core
Imports Brinofen.BusinessObjects.WebService
Imports Brinofen.BusinessObjects.InventoryMovement
Imports EntityItem = Brinofen.BusinessObjects.InventoryMovement.EntityItem
Imports Brinofen.BusinessObjects.ClientSpecific.QUAREBEX
Imports Brinofen.BusinessObjects.Inventory
Imports Brinofen.BusinessObjects.ClientSpecific.QUAREBEX.MxForecasting
Imports Brinofen.BusinessObjects.Loyalty
Imports Brinofen.Common.Interfaces
Imports Brinofen.Forecasting.BusinessObjects
Imports Brinofen.Forecasting.Services.Models
Imports Brinofen.MessageQueuing
Imports Brinofen.Core.Services
Imports Brinofen.Reporting.BusinessObjects
Imports Brinofen.Shared.Contracts.V1
Imports Brinofen.Operations.BusinessObjects
Imports Brinofen.XsltExports.BusinessObjects


Partial Public Class ServiceCache

' Tag: AutoGen_CacheKeys_CacheByTenant_Methods (can remove this tag to preserve .vb formatting on Gen run)

#Region "Cache By Tenant ClientIdPrefix"

#Region "FOR: SalesItemInventoryItemQuantityCalculationData"

	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Function AddSalesItemInventoryItemQuantityCalculationData(value As Brinofen.Inventory.BusinessObjects.SalesItemInventoryItemQuantityCalculationData, dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional extra As String = "") As Brinofen.Inventory.BusinessObjects.SalesItemInventoryItemQuantityCalculationData
		' The key is built from CacheKeys.SalesItemInventoryItemQuantityCalculationData and
		' extra, so Get, Insert and Remove reach the same entry only when they are given the
		' same extra. Calls that leave extra out all share the one key made with an empty
		' extra.
		Return Add(Of Brinofen.Inventory.BusinessObjects.SalesItemInventoryItemQuantityCalculationData)(MakeCacheKey(CacheKeys.SalesItemInventoryItemQuantityCalculationData, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Function
	''' <summary>
	''' Get the value via the cache(if possible)
	''' </summary>
	Public Shared Function GetSalesItemInventoryItemQuantityCalculationData(Optional extra As string = "") As Brinofen.Inventory.BusinessObjects.SalesItemInventoryItemQuantityCalculationData
		' Get is a Visual Basic keyword, so the shared generic member has to be written as
		' [Get]. This method returns whatever that call gives back for the key.
		Return [Get](Of Brinofen.Inventory.BusinessObjects.SalesItemInventoryItemQuantityCalculationData)(MakeCacheKey(CacheKeys.SalesItemInventoryItemQuantityCalculationData, extra))
	End Function
	''' <summary>
	''' Remove the item from the cache.
	''' </summary>
	Public Shared Function RemoveSalesItemInventoryItemQuantityCalculationData(Optional extra As string = "") As Brinofen.Inventory.BusinessObjects.SalesItemInventoryItemQuantityCalculationData
		' The key is computed once so that the clear message and the local removal name
		' exactly the same entry.
		Dim theKey = MakeCacheKey(CacheKeys.SalesItemInventoryItemQuantityCalculationData, extra)
		' This call passes False, Nothing and the Inventory queue type, while the other single
		' removals here pass only the key. Its clear message therefore goes out on the
		' Inventory queue, not on whatever the defaults select. The Multi removals pass True
		' where this passes False, so False keeps this a single-key clear.
		SendClearCacheMessageToServerManager(theKey, False, Nothing, Queues.MxQueueType.Inventory)
		' Other servers are told first and the local copy is removed afterwards. The value
		' returned comes from the local Remove alone.
		Return Remove(Of Brinofen.Inventory.BusinessObjects.SalesItemInventoryItemQuantityCalculationData)(theKey)
	End Function
	''' <summary>
	''' Insert the given object in the cache.
	''' </summary>
	Public Shared Sub InsertSalesItemInventoryItemQuantityCalculationData(value As Brinofen.Inventory.BusinessObjects.SalesItemInventoryItemQuantityCalculationData, Optional extra As String = "")
		' Only the key and value reach Insert, so this call sets no dependency, expiration,
		' priority or callback.
		Insert(Of Brinofen.Inventory.BusinessObjects.SalesItemInventoryItemQuantityCalculationData)(MakeCacheKey(CacheKeys.SalesItemInventoryItemQuantityCalculationData, extra), value)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertSalesItemInventoryItemQuantityCalculationData(value As Brinofen.Inventory.BusinessObjects.SalesItemInventoryItemQuantityCalculationData, dependencies As CacheDependency, Optional extra As String = "")
		' The entry is tied to dependencies only. No expiration values are passed from this
		' overload.
		Insert(Of Brinofen.Inventory.BusinessObjects.SalesItemInventoryItemQuantityCalculationData)(MakeCacheKey(CacheKeys.SalesItemInventoryItemQuantityCalculationData, extra), value, dependencies)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertSalesItemInventoryItemQuantityCalculationData(value As Brinofen.Inventory.BusinessObjects.SalesItemInventoryItemQuantityCalculationData, dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, Optional extra As String = "")
		' Both expirations are forwarded unchanged. System.Web caching expects one of them to
		' be Cache.NoAbsoluteExpiration or Cache.NoSlidingExpiration when only the other is
		' wanted.
		Insert(Of Brinofen.Inventory.BusinessObjects.SalesItemInventoryItemQuantityCalculationData)(MakeCacheKey(CacheKeys.SalesItemInventoryItemQuantityCalculationData, extra), value, dependencies, absoluteExpiration, slidingExpiration)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertSalesItemInventoryItemQuantityCalculationData(value As Brinofen.Inventory.BusinessObjects.SalesItemInventoryItemQuantityCalculationData, dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional extra As String = "")
		' None of the Insert overloads sends a clear message. Other servers keep any copy they
		' hold under this key until a Remove call for it runs.
		Insert(Of Brinofen.Inventory.BusinessObjects.SalesItemInventoryItemQuantityCalculationData)(MakeCacheKey(CacheKeys.SalesItemInventoryItemQuantityCalculationData, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Sub
#End Region

#Region "FOR: ItemDescriptionsForDlps"

	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Function AddItemDescriptionsForDlps(value As IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.Item), dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional extra As String = "") As IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.Item)
		' The value is keyed by Long, and the whole dictionary is stored under a single cache
		' key for each extra.
		Return Add(Of IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.Item))(MakeCacheKey(CacheKeys.ItemDescriptionsForDlps, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Function
	''' <summary>
	''' Get the value via the cache(if possible)
	''' </summary>
	Public Shared Function GetItemDescriptionsForDlps(Optional extra As string = "") As IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.Item)
		' A single entry holds every item description, so a caller needing one Long key still
		' reads the full dictionary from this entry.
		Return [Get](Of IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.Item))(MakeCacheKey(CacheKeys.ItemDescriptionsForDlps, extra))
	End Function
	''' <summary>
	''' Remove the item from the cache.
	''' </summary>
	Public Shared Function RemoveItemDescriptionsForDlps(Optional extra As string = "") As IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.Item)
		' The key is computed once and shared by the clear message and the local removal.
		Dim theKey = MakeCacheKey(CacheKeys.ItemDescriptionsForDlps, extra)
		' Only the key is passed, so the message uses the remaining default arguments and not
		' the Inventory queue named by the quantity-calculation removal.
		SendClearCacheMessageToServerManager(theKey)
		' The other servers have already been told before the local entry is removed.
		Return Remove(Of IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.Item))(theKey)
	End Function
	''' <summary>
	''' Insert the given object in the cache.
	''' </summary>
	Public Shared Sub InsertItemDescriptionsForDlps(value As IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.Item), Optional extra As String = "")
		' Only the key and value are forwarded, so no dependency, expiration, priority or
		' callback is set.
		Insert(Of IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.Item))(MakeCacheKey(CacheKeys.ItemDescriptionsForDlps, extra), value)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertItemDescriptionsForDlps(value As IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.Item), dependencies As CacheDependency, Optional extra As String = "")
		' This overload forwards dependencies and no expiration values.
		Insert(Of IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.Item))(MakeCacheKey(CacheKeys.ItemDescriptionsForDlps, extra), value, dependencies)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertItemDescriptionsForDlps(value As IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.Item), dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, Optional extra As String = "")
		' Both expirations are forwarded as given, with the same System.Web rule about passing
		' Cache.NoAbsoluteExpiration or Cache.NoSlidingExpiration for the unused one.
		Insert(Of IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.Item))(MakeCacheKey(CacheKeys.ItemDescriptionsForDlps, extra), value, dependencies, absoluteExpiration, slidingExpiration)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertItemDescriptionsForDlps(value As IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.Item), dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional extra As String = "")
		' Priority and onRemoveCallback are forwarded as well. Inserting here sends no message
		' to the other servers.
		Insert(Of IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.Item))(MakeCacheKey(CacheKeys.ItemDescriptionsForDlps, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Sub
#End Region

#Region "FOR: SalesItemForDlps"

	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Function AddSalesItemForDlps(value As IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.ClientSpecific.QUAREBEX.Dlps.DlpsSalesItem), dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional extra As String = "") As IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.ClientSpecific.QUAREBEX.Dlps.DlpsSalesItem)
		' The dictionary of DlpsSalesItem is keyed by Long and stored under one key for each
		' extra.
		Return Add(Of IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.ClientSpecific.QUAREBEX.Dlps.DlpsSalesItem))(MakeCacheKey(CacheKeys.SalesItemForDlps, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Function
	''' <summary>
	''' Get the value via the cache(if possible)
	''' </summary>
	Public Shared Function GetSalesItemForDlps(Optional extra As string = "") As IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.ClientSpecific.QUAREBEX.Dlps.DlpsSalesItem)
		' Reads through [Get] with the key built from CacheKeys.SalesItemForDlps and extra.
		' Pass the extra that was used when the value was inserted.
		Return [Get](Of IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.ClientSpecific.QUAREBEX.Dlps.DlpsSalesItem))(MakeCacheKey(CacheKeys.SalesItemForDlps, extra))
	End Function
	''' <summary>
	''' Remove the item from the cache.
	''' </summary>
	Public Shared Function RemoveSalesItemForDlps(Optional extra As string = "") As IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.ClientSpecific.QUAREBEX.Dlps.DlpsSalesItem)
		' The key is built once so the message and the local removal agree.
		Dim theKey = MakeCacheKey(CacheKeys.SalesItemForDlps, extra)
		' The default message arguments are used here, like most removals in this class.
		SendClearCacheMessageToServerManager(theKey)
		' The local copy is removed after the clear message has been sent.
		Return Remove(Of IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.ClientSpecific.QUAREBEX.Dlps.DlpsSalesItem))(theKey)
	End Function
	''' <summary>
	''' Insert the given object in the cache.
	''' </summary>
	Public Shared Sub InsertSalesItemForDlps(value As IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.ClientSpecific.QUAREBEX.Dlps.DlpsSalesItem), Optional extra As String = "")
		' Key and value only, so no expiry or dependency is set by this call.
		Insert(Of IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.ClientSpecific.QUAREBEX.Dlps.DlpsSalesItem))(MakeCacheKey(CacheKeys.SalesItemForDlps, extra), value)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertSalesItemForDlps(value As IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.ClientSpecific.QUAREBEX.Dlps.DlpsSalesItem), dependencies As CacheDependency, Optional extra As String = "")
		Insert(Of IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.ClientSpecific.QUAREBEX.Dlps.DlpsSalesItem))(MakeCacheKey(CacheKeys.SalesItemForDlps, extra), value, dependencies)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertSalesItemForDlps(value As IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.ClientSpecific.QUAREBEX.Dlps.DlpsSalesItem), dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, Optional extra As String = "")
		' The expirations are passed through unchanged. One of them normally carries the
		' matching No…Expiration constant.
		Insert(Of IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.ClientSpecific.QUAREBEX.Dlps.DlpsSalesItem))(MakeCacheKey(CacheKeys.SalesItemForDlps, extra), value, dependencies, absoluteExpiration, slidingExpiration)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertSalesItemForDlps(value As IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.ClientSpecific.QUAREBEX.Dlps.DlpsSalesItem), dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional extra As String = "")
		' Full overload with priority and callback. No clear message is sent on insert.
		Insert(Of IDictionary(Of Long, Brinofen.Reporting.BusinessObjects.DTO.ClientSpecific.QUAREBEX.Dlps.DlpsSalesItem))(MakeCacheKey(CacheKeys.SalesItemForDlps, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Sub
#End Region

#Region "FOR: DlpsModuleZones"

	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Function AddDlpsModuleZones(value As ILookup(Of RuleModule, Zone), dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional extra As String = "") As ILookup(Of RuleModule, Zone)
		' An ILookup maps each RuleModule to zero or more Zone values and is stored as one
		' entry for each extra.
		Return Add(Of ILookup(Of RuleModule, Zone))(MakeCacheKey(CacheKeys.DlpsModuleZones, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Function
	''' <summary>
	''' Get the value via the cache(if possible)
	''' </summary>
	Public Shared Function GetDlpsModuleZones(Optional extra As string = "") As ILookup(Of RuleModule, Zone)
		' Get with the same extra that was used to store the lookup, or a different entry is
		' read.
		Return [Get](Of ILookup(Of RuleModule, Zone))(MakeCacheKey(CacheKeys.DlpsModuleZones, extra))
	End Function
	''' <summary>
	''' Remove the item from the cache.
	''' </summary>
	Public Shared Function RemoveDlpsModuleZones(Optional extra As string = "") As ILookup(Of RuleModule, Zone)
		Dim theKey = MakeCacheKey(CacheKeys.DlpsModuleZones, extra)
		' The clear message carries only the key, so the default arguments apply.
		SendClearCacheMessageToServerManager(theKey)
		' The local removal runs after the other servers have been told.
		Return Remove(Of ILookup(Of RuleModule, Zone))(theKey)
	End Function
	''' <summary>
	''' Insert the given object in the cache.
	''' </summary>
	Public Shared Sub InsertDlpsModuleZones(value As ILookup(Of RuleModule, Zone), Optional extra As String = "")
		' Key and value only, so no dependency, expiry or priority is set.
		Insert(Of ILookup(Of RuleModule, Zone))(MakeCacheKey(CacheKeys.DlpsModuleZones, extra), value)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertDlpsModuleZones(value As ILookup(Of RuleModule, Zone), dependencies As CacheDependency, Optional extra As String = "")
		Insert(Of ILookup(Of RuleModule, Zone))(MakeCacheKey(CacheKeys.DlpsModuleZones, extra), value, dependencies)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertDlpsModuleZones(value As ILookup(Of RuleModule, Zone), dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, Optional extra As String = "")
		Insert(Of ILookup(Of RuleModule, Zone))(MakeCacheKey(CacheKeys.DlpsModuleZones, extra), value, dependencies, absoluteExpiration, slidingExpiration)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertDlpsModuleZones(value As ILookup(Of RuleModule, Zone), dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional extra As String = "")
		' Priority and onRemoveCallback are forwarded unchanged. The other servers are not
		' notified on insert.
		Insert(Of ILookup(Of RuleModule, Zone))(MakeCacheKey(CacheKeys.DlpsModuleZones, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Sub
#End Region

#Region "FOR: DlpsCatalogSummary"

	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Function AddDlpsCatalogSummary(value As DlpsConfigurationCatalogSummary, dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional extra As String = "") As DlpsConfigurationCatalogSummary
		' DlpsConfigurationCatalogSummary is stored as a single object under
		' CacheKeys.DlpsCatalogSummary combined with extra.
		Return Add(Of DlpsConfigurationCatalogSummary)(MakeCacheKey(CacheKeys.DlpsCatalogSummary, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Function
	''' <summary>
	''' Get the value via the cache(if possible)
	''' </summary>
	Public Shared Function GetDlpsCatalogSummary(Optional extra As string = "") As DlpsConfigurationCatalogSummary
		' Read with the same extra that was used when the summary was inserted.
		Return [Get](Of DlpsConfigurationCatalogSummary)(MakeCacheKey(CacheKeys.DlpsCatalogSummary, extra))
	End Function
	''' <summary>
	''' Remove the item from the cache.
	''' </summary>
	Public Shared Function RemoveDlpsCatalogSummary(Optional extra As string = "") As DlpsConfigurationCatalogSummary
		Dim theKey = MakeCacheKey(CacheKeys.DlpsCatalogSummary, extra)
		' Default message arguments are used here, not the Inventory queue.
		SendClearCacheMessageToServerManager(theKey)
		' The local copy is removed only after the message has been sent.
		Return Remove(Of DlpsConfigurationCatalogSummary)(theKey)
	End Function
	''' <summary>
	''' Insert the given object in the cache.
	''' </summary>
	Public Shared Sub InsertDlpsCatalogSummary(value As DlpsConfigurationCatalogSummary, Optional extra As String = "")
		' Only the key and value are forwarded.
		Insert(Of DlpsConfigurationCatalogSummary)(MakeCacheKey(CacheKeys.DlpsCatalogSummary, extra), value)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertDlpsCatalogSummary(value As DlpsConfigurationCatalogSummary, dependencies As CacheDependency, Optional extra As String = "")
		Insert(Of DlpsConfigurationCatalogSummary)(MakeCacheKey(CacheKeys.DlpsCatalogSummary, extra), value, dependencies)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertDlpsCatalogSummary(value As DlpsConfigurationCatalogSummary, dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, Optional extra As String = "")
		Insert(Of DlpsConfigurationCatalogSummary)(MakeCacheKey(CacheKeys.DlpsCatalogSummary, extra), value, dependencies, absoluteExpiration, slidingExpiration)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertDlpsCatalogSummary(value As DlpsConfigurationCatalogSummary, dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional extra As String = "")
		' Full overload. Inserting does not tell the other servers to drop their copies.
		Insert(Of DlpsConfigurationCatalogSummary)(MakeCacheKey(CacheKeys.DlpsCatalogSummary, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Sub
#End Region

#End Region
#Region "Cache By Tenant ModName"
#Region "FOR: HelpArticles"

	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Function AddHelpArticles(value As IDictionary(Of String, Boolean), dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional extra As String = "") As IDictionary(Of String, Boolean)
		' Each string key maps to a Boolean flag for a help article. The whole dictionary is
		' one cache entry for each extra.
		Return Add(Of IDictionary(Of String, Boolean))(MakeCacheKey(CacheKeys.HelpArticles, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Function
	''' <summary>
	''' Get the value via the cache(if possible)
	''' </summary>
	Public Shared Function GetHelpArticles(Optional extra As string = "") As IDictionary(Of String, Boolean)
		' One Get returns every flag stored under this key, not a single article.
		Return [Get](Of IDictionary(Of String, Boolean))(MakeCacheKey(CacheKeys.HelpArticles, extra))
	End Function
	''' <summary>
	''' Remove the item from the cache.
	''' </summary>
	Public Shared Function RemoveHelpArticles(Optional extra As string = "") As IDictionary(Of String, Boolean)
		Dim theKey = MakeCacheKey(CacheKeys.HelpArticles, extra)
		' The clear message carries only the key, so other servers drop just the entry for
		' this extra.
		SendClearCacheMessageToServerManager(theKey)
		' The local removal follows the message.
		Return Remove(Of IDictionary(Of String, Boolean))(theKey)
	End Function
	''' <summary>
	''' Insert the given object in the cache.
	''' </summary>
	Public Shared Sub InsertHelpArticles(value As IDictionary(Of String, Boolean), Optional extra As String = "")
		' Key and value only, so this call sets no dependency, expiry or priority.
		Insert(Of IDictionary(Of String, Boolean))(MakeCacheKey(CacheKeys.HelpArticles, extra), value)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertHelpArticles(value As IDictionary(Of String, Boolean), dependencies As CacheDependency, Optional extra As String = "")
		Insert(Of IDictionary(Of String, Boolean))(MakeCacheKey(CacheKeys.HelpArticles, extra), value, dependencies)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertHelpArticles(value As IDictionary(Of String, Boolean), dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, Optional extra As String = "")
		Insert(Of IDictionary(Of String, Boolean))(MakeCacheKey(CacheKeys.HelpArticles, extra), value, dependencies, absoluteExpiration, slidingExpiration)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertHelpArticles(value As IDictionary(Of String, Boolean), dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional extra As String = "")
		' Priority and callback are forwarded. No clear message is sent on insert.
		Insert(Of IDictionary(Of String, Boolean))(MakeCacheKey(CacheKeys.HelpArticles, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Sub
#End Region
#Region "FOR: InventoryMovementEntityItem"

	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Function AddInventoryMovementEntityItem(value As EntityItem, dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional extra As String = "") As EntityItem
		' EntityItem entries are normally stored with a distinct extra each.
		' RemoveInventoryMovementEntityItemMulti clears them by key type rather than one extra
		' at a time.
		Return Add(Of EntityItem)(MakeCacheKey(CacheKeys.InventoryMovementEntityItem, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Function
	''' <summary>
	''' Get the value via the cache(if possible)
	''' </summary>
	Public Shared Function GetInventoryMovementEntityItem(Optional extra As string = "") As EntityItem
		' The extra must match the one used at insert to reach the same EntityItem.
		Return [Get](Of EntityItem)(MakeCacheKey(CacheKeys.InventoryMovementEntityItem, extra))
	End Function
	''' <summary>
	''' Remove the item from the cache.
	''' </summary>
	Public Shared Function RemoveInventoryMovementEntityItem(Optional extra As string = "") As EntityItem
		Dim theKey = MakeCacheKey(CacheKeys.InventoryMovementEntityItem, extra)
		' This is a single-key clear. Use the Multi removal below to drop every extra for this
		' key type.
		SendClearCacheMessageToServerManager(theKey)
		' Only the entry for this extra is removed locally.
		Return Remove(Of EntityItem)(theKey)
	End Function
	''' <summary>
	''' Remove all items for this key type under all WebServer/Node to avoid multiple calls to the databases of each of those entities.
	''' </summary>
	Public Shared Sub RemoveInventoryMovementEntityItemMulti()
		' The key is always built with an empty extra, whatever extras are in use, so it names
		' the key type and not one entry.
		Dim theKey = MakeCacheKey(CacheKeys.InventoryMovementEntityItem, "")
		' True is passed here, where the single removals pass nothing or False. This pairs the
		' message with the multi removal done locally on the next line.
		SendClearCacheMessageToServerManager(theKey, True)
		' Local entries are cleared after the message is sent, the same order as the single
		' removals.
		RemoveMulti(theKey)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' </summary>
	Public Shared Sub InsertInventoryMovementEntityItem(value As EntityItem, Optional extra As String = "")
		' Only the key and value are forwarded, so no dependency, expiry or priority is set.
		Insert(Of EntityItem)(MakeCacheKey(CacheKeys.InventoryMovementEntityItem, extra), value)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertInventoryMovementEntityItem(value As EntityItem, dependencies As CacheDependency, Optional extra As String = "")
		Insert(Of EntityItem)(MakeCacheKey(CacheKeys.InventoryMovementEntityItem, extra), value, dependencies)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertInventoryMovementEntityItem(value As EntityItem, dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, Optional extra As String = "")
		Insert(Of EntityItem)(MakeCacheKey(CacheKeys.InventoryMovementEntityItem, extra), value, dependencies, absoluteExpiration, slidingExpiration)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertInventoryMovementEntityItem(value As EntityItem, dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional extra As String = "")
		' Full overload. Inserting here sends no message, so a Multi removal is still needed
		' to clear other servers.
		Insert(Of EntityItem)(MakeCacheKey(CacheKeys.InventoryMovementEntityItem, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Sub
#End Region
#Region "FOR: ItemBalance"

	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Function AddItemBalance(value As ItemBalance, dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional extra As String = "") As ItemBalance
		' ItemBalance entries are stored with an extra each and can be cleared all at once
		' with RemoveItemBalanceMulti.
		Return Add(Of ItemBalance)(MakeCacheKey(CacheKeys.ItemBalance, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Function
	''' <summary>
	''' Get the value via the cache(if possible)
	''' </summary>
	Public Shared Function GetItemBalance(Optional extra As string = "") As ItemBalance
		' Read with the same extra that was used at insert.
		Return [Get](Of ItemBalance)(MakeCacheKey(CacheKeys.ItemBalance, extra))
	End Function
	''' <summary>
	''' Remove the item from the cache.
	''' </summary>
	Public Shared Function RemoveItemBalance(Optional extra As string = "") As ItemBalance
		Dim theKey = MakeCacheKey(CacheKeys.ItemBalance, extra)
		' This is a single-key clear with default message arguments.
		SendClearCacheMessageToServerManager(theKey)
		' Removes only this extra's entry locally.
		Return Remove(Of ItemBalance)(theKey)
	End Function
	''' <summary>
	''' Remove all items for this key type under all WebServer/Node to avoid multiple calls to the databases of each of those entities.
	''' </summary>
	Public Shared Sub RemoveItemBalanceMulti()
		' An empty extra gives the key-type base used by both the message and RemoveMulti.
		Dim theKey = MakeCacheKey(CacheKeys.ItemBalance, "")
		' True marks this message as the multi form, matching RemoveMulti below.
		SendClearCacheMessageToServerManager(theKey, True)
		' The local clear runs after the other servers have been told.
		RemoveMulti(theKey)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' </summary>
	Public Shared Sub InsertItemBalance(value As ItemBalance, Optional extra As String = "")
		' Key and value only.
		Insert(Of ItemBalance)(MakeCacheKey(CacheKeys.ItemBalance, extra), value)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertItemBalance(value As ItemBalance, dependencies As CacheDependency, Optional extra As String = "")
		Insert(Of ItemBalance)(MakeCacheKey(CacheKeys.ItemBalance, extra), value, dependencies)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertItemBalance(value As ItemBalance, dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, Optional extra As String = "")
		Insert(Of ItemBalance)(MakeCacheKey(CacheKeys.ItemBalance, extra), value, dependencies, absoluteExpiration, slidingExpiration)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertItemBalance(value As ItemBalance, dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional extra As String = "")
		' Priority and callback are forwarded. No other server is notified on insert.
		Insert(Of ItemBalance)(MakeCacheKey(CacheKeys.ItemBalance, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Sub
#End Region
#Region "FOR: MxDay"

	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Function AddMxDay(value As MxDay, dependencies As CacheDependency, absoluteExpiration As DateTime, slidingExpiration As TimeSpan, priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional extra As String = "") As MxDay
		' MxDay is stored for each extra and can be cleared all at once with RemoveMxDayMulti.
		Return Add(Of MxDay)(MakeCacheKey(CacheKeys.MxDay, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Function
	''' <summary>
	''' Get the value via the cache(if possible)
	''' </summary>
	Public Shared Function GetMxDay(Optional extra As string = "") As MxDay
		' The extra must match the one used when the MxDay was inserted.
		Return [Get](Of MxDay)(MakeCacheKey(CacheKeys.MxDay, extra))
	End Function
	''' <summary>
	''' Remove the item from the cache.
	''' </summary>
	Public Shared Function RemoveMxDay(Optional extra As string = "") As MxDay
		Dim theKey = MakeCacheKey(CacheKeys.MxDay, extra)
		' Single-key clear with default message arguments.
		SendClearCacheMessageToServerManager(theKey)
		' Only this extra's entry is removed locally, after the message is sent.
		Return Remove(Of MxDay)(theKey)
	End Function
	''' <summary>
	''' Remove all items for this key type under all WebServer/Node to avoid multiple calls to the databases of each of those entities.
	''' </summary>
	Public Shared Sub RemoveMxDayMulti()
		' Always an empty extra, so the key names the MxDay key type as a whole.
		Dim theKey = MakeCacheKey(CacheKeys.MxDay, "")
		' True pairs this message with the RemoveMulti call that follows.
		SendClearCacheMessageToServerManager(theKey, True)
		' The local multi removal runs after the message, the same order as the other
		' removals.
		RemoveMulti(theKey)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' </summary>
	Public Shared Sub InsertMxDay(value As MxDay, Optional extra As String = "")
		' Only the key and value reach Insert, so no expiry or dependency is set.
		Insert(Of MxDay)(MakeCacheKey(CacheKeys.MxDay, extra), value)
	End Sub
	''' <summary>
	''' Insert the given object in the cache.
	''' Cached items can and should be persisted.
	''' Cached items can also be set to automatically expire based on a number of parameters.
	''' </summary>
	Public Shared Sub InsertMxDay(value As MxDay, dependencies As CacheDependency, Optional extra As String = "")
		' Only dependencies are forwarded here. Expiration, priority or a callback for MxDay
		' go through AddMxDay.
		Insert(Of MxDay)(MakeCacheKey(CacheKeys.MxDay, extra), value, dependencies)
	End Sub
#End Region
#End Region

End Class
