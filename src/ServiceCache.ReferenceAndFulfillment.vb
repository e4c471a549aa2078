Imports System.Web
Imports Brinofen.BusinessObjects
Imports System.Web.Caching
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.BusinessObjects.Projections
Imports Brinofen.Common
Imports System.Web.UI.HtmlControls
Imports RENVATEC.Utilities


Partial Public Class ServiceCache

#Region " Cache Insertion "

#Region " Bank Account "

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts BankAccounts Dataset into cache given reference data, cache 
	''' dependencies, an absolute expiration and a sliding expiration.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 6/18/2009 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertBankAccounts(ByVal value As DataSet, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")

		' The key depends only on CacheKeys.BankAccounts and extra. Later reads of this entry must
		' pass the same extra.
		Insert(MakeCacheKey(CacheKeys.BankAccounts, extra), value, dependencies, absoluteExpiration, slidingExpiration)

	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts BankAccounts DataSet into cache given reference data, cache 
	''' dependencies, an absolute expiration, a sliding expiration, a cache 
	''' priority and a callback to call upon removal from the cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 6/18/2009 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertBankAccounts(ByVal value As DataSet, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")

		' This uses the same key as the shorter overload above for a given extra. Priority and the
		' removal callback are passed through unchanged.
		Insert(MakeCacheKey(CacheKeys.BankAccounts, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

	End Sub

#End Region


#Region " Reference Data "

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Adds reference data into cache given reference data, cache 
	''' dependencies, an absolute expiration, a sliding expiration, a cache 
	''' priority and a callback to call upon removal from the cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 9/28/2004 Created
	''' 10/03/2006 Architectural change to use ThreadSafeDictionary to
	'''            resolve threading issues in admin.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function AddReferenceData(ByVal value As ThreadSafeDictionary(Of String, ReferenceDataList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As ThreadSafeDictionary(Of String, ReferenceDataList)
		' This uses the same key as GetReferenceData, RemoveReferenceData and the
		' InsertReferenceData overloads when extra matches.
		Return Add(
		  MakeCacheKey(CacheKeys.ReferenceData, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Gets reference data from the current cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 9/28/2004 Created
	''' 10/03/2006 Architectural change to use ThreadSafeDictionary to
	'''            resolve threading issues in admin.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function GetReferenceData(Optional ByVal extra As String = "") As ThreadSafeDictionary(Of String, ReferenceDataList)
		' The key depends only on CacheKeys.ReferenceData and extra, so pass the same extra that
		' was used when storing. The type argument must match the stored ThreadSafeDictionary
		' type.
		Return [Get](Of ThreadSafeDictionary(Of String, ReferenceDataList))(MakeCacheKey(CacheKeys.ReferenceData, extra))
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Gets reference data from the current cache and removes it from the cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 9/28/2004 Created
	''' 10/03/2006 Architectural change to use ThreadSafeDictionary to
	'''            resolve threading issues in admin.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function RemoveReferenceData(Optional ByVal extra As String = "") As ThreadSafeDictionary(Of String, ReferenceDataList)
		' The key is built once and passed to both the message and the local removal, so other
		' servers and this one always target the same entry. Keep one shared key if the key
		' formula changes.
		Dim key As String = MakeCacheKey(CacheKeys.ReferenceData, extra)
		' The clear message goes out before the local entry is dropped. If this call throws, the
		' Remove below never runs and this server keeps its copy, so keep the two steps in this
		' order.
		SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
		' The type argument must match the type the Add and Insert methods in this region store
		' under CacheKeys.ReferenceData.
		Return Remove(Of ThreadSafeDictionary(Of String, ReferenceDataList))(key)
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts reference data into cache given reference data and some 
	''' extra info to make the key unique.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 9/28/2004 Created
	''' 10/03/2006 Architectural change to use ThreadSafeDictionary to
	'''            resolve threading issues in admin.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertReferenceData(ByVal value As ThreadSafeDictionary(Of String, ReferenceDataList), Optional ByVal extra As String = "")
		' This overload passes no dependency or expiration, so those are left to Insert. It writes
		' under the same key as the other reference data methods for this extra.
		Insert(MakeCacheKey(CacheKeys.ReferenceData, extra), value)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts reference data into cache given reference data, some 
	''' extra info to make the key unique and cache dependencies.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 9/28/2004 Created
	''' 10/03/2006 Architectural change to use ThreadSafeDictionary to
	'''            resolve threading issues in admin.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertReferenceData(ByVal value As ThreadSafeDictionary(Of String, ReferenceDataList), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
		' This adds only a dependency. Expiration is left to Insert, and the key matches the other
		' reference data methods for the same extra.
		Insert(
		  MakeCacheKey(CacheKeys.ReferenceData, extra),
		  value, dependencies)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts reference data into cache given reference data, cache 
	''' dependencies, an absolute expiration and a sliding expiration.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 9/28/2004 Created
	''' 10/03/2006 Architectural change to use ThreadSafeDictionary to
	'''            resolve threading issues in admin.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertReferenceData(ByVal value As ThreadSafeDictionary(Of String, ReferenceDataList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
		' The dependency and both expirations are passed through as given. The key is the same as
		' in the other reference data overloads.
		Insert(
		  MakeCacheKey(CacheKeys.ReferenceData, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts reference data into cache given reference data, cache 
	''' dependencies, an absolute expiration, a sliding expiration, a cache 
	''' priority and a callback to call upon removal from the cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 9/28/2004 Created
	''' 10/03/2006 Architectural change to use ThreadSafeDictionary to
	'''            resolve threading issues in admin.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertReferenceData(ByVal value As ThreadSafeDictionary(Of String, ReferenceDataList), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
		' This is the fullest overload. Every argument goes straight to Insert under the reference
		' data key for this extra.
		Insert(
		  MakeCacheKey(CacheKeys.ReferenceData, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Sub

#End Region

#Region " List Data "


	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Adds list data into cache given reference data, cache 
	''' dependencies, an absolute expiration, a sliding expiration, a cache 
	''' priority and a callback to call upon removal from the cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 3/15/2005 Created
	''' 10/03/2006 Architectural change to use ThreadSafeDictionary to
	'''            resolve threading issues in admin.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function AddListData(ByVal value As ThreadSafeDictionary(Of DropDownListService.ListType, DataSet), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As ThreadSafeDictionary(Of DropDownListService.ListType, DataSet)
		' This shares its key with GetListData, RemoveListData and the InsertListData overloads
		' for a matching extra.
		Return Add(
		  MakeCacheKey(CacheKeys.ListData, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Gets list data from the current cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 3/15/2005 Created
	''' 10/03/2006 Architectural change to use ThreadSafeDictionary to
	'''            resolve threading issues in admin.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function GetListData(Optional ByVal extra As String = "") As ThreadSafeDictionary(Of DropDownListService.ListType, DataSet)
		' The same extra used when storing must be passed here to reach that entry. The type
		' argument must match the ThreadSafeDictionary keyed by ListType.
		Return [Get](Of ThreadSafeDictionary(Of DropDownListService.ListType, DataSet))(MakeCacheKey(CacheKeys.ListData, extra))
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Gets list data from the current cache and removes it from the cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 3/15/2005 Created
	''' 10/03/2006 Architectural change to use ThreadSafeDictionary to
	'''            resolve threading issues in admin.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function RemoveListData(Optional ByVal extra As String = "") As ThreadSafeDictionary(Of DropDownListService.ListType, DataSet)
		' One key serves both the cross-server message and the local removal, so both always name
		' the same entry.
		Dim key As String = MakeCacheKey(CacheKeys.ListData, extra)
		' Other servers are told before the local removal. If sending throws, the line below is
		' skipped and the local copy stays.
		SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
		' The type argument must stay in step with the ThreadSafeDictionary type used by
		' AddListData and the InsertListData overloads.
		Return Remove(Of ThreadSafeDictionary(Of DropDownListService.ListType, DataSet))(key)
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts list data into cache given reference data and some 
	''' extra info to make the key unique.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 3/15/2005 Created
	''' 10/03/2006 Architectural change to use ThreadSafeDictionary to
	'''            resolve threading issues in admin.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertListData(ByVal value As ThreadSafeDictionary(Of DropDownListService.ListType, DataSet), Optional ByVal extra As String = "")
		' No dependency or expiration is passed, so Insert decides them. The key matches
		' GetListData and RemoveListData for this extra.
		Insert(MakeCacheKey(CacheKeys.ListData, extra), value)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts list data into cache given reference data, some 
	''' extra info to make the key unique and cache dependencies.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 3/15/2005 Created
	''' 10/03/2006 Architectural change to use ThreadSafeDictionary to
	'''            resolve threading issues in admin.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertListData(ByVal value As ThreadSafeDictionary(Of DropDownListService.ListType, DataSet), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
		' Only a dependency is supplied. The key is shared with the other list data methods for
		' the same extra.
		Insert(
		  MakeCacheKey(CacheKeys.ListData, extra),
		  value, dependencies)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts list data into cache given reference data, cache 
	''' dependencies, an absolute expiration and a sliding expiration.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 3/15/2005 Created
	''' 10/03/2006 Architectural change to use ThreadSafeDictionary to
	'''            resolve threading issues in admin.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertListData(ByVal value As ThreadSafeDictionary(Of DropDownListService.ListType, DataSet), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
		' The dependency and both expirations pass through unchanged under the list data key.
		Insert(
		  MakeCacheKey(CacheKeys.ListData, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts list data into cache given reference data, cache 
	''' dependencies, an absolute expiration, a sliding expiration, a cache 
	''' priority and a callback to call upon removal from the cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 3/15/2005 Created
	''' 10/03/2006 Architectural change to use ThreadSafeDictionary to
	'''            resolve threading issues in admin.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertListData(ByVal value As ThreadSafeDictionary(Of DropDownListService.ListType, DataSet), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
		' Every argument, including priority and callback, goes to Insert under the list data key.
		Insert(
		  MakeCacheKey(CacheKeys.ListData, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Sub

#End Region

#Region " Entity Projection "

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Adds an entity projection into cache given an entity projection value, cache 
	''' dependencies, an absolute expiration, a sliding expiration, a cache 
	''' priority and a callback to call upon removal from the cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 5/17/2005 Created
	''' 04/08/2006 Fixed issue where project cache key was incorrect.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function AddEntityProjection(ByVal value As Brinofen.BusinessObjects.Projections.SalesProjection, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As Brinofen.BusinessObjects.Projections.SalesProjection
		' This uses the key built from CacheKeys.EntityProjection and extra, the same key the Get,
		' Remove and Insert methods here use.
		Return Add(
		  MakeCacheKey(CacheKeys.EntityProjection, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Gets an entity projection in the current cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 5/17/2005 Created
	''' 04/08/2006 Fixed issue where project cache key was incorrect.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function GetEntityProjection(Optional ByVal extra As String = "") As Brinofen.BusinessObjects.Projections.SalesProjection
		' This reaches the entry only when extra matches the value given to the Add or Insert call
		' that stored it.
		Return [Get](Of Brinofen.BusinessObjects.Projections.SalesProjection)(MakeCacheKey(CacheKeys.EntityProjection, extra))

	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Removes an entity projection from the cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 5/17/2005 Created
	''' 04/08/2006 Fixed issue where project cache key was incorrect.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function RemoveEntityProjection(Optional ByVal extra As String = "") As Brinofen.BusinessObjects.Projections.SalesProjection
		' The same key string goes to the message and to Remove, so each server clears exactly the
		' entry this server clears.
		Dim key As String = MakeCacheKey(CacheKeys.EntityProjection, extra)
		' The message is sent first. If it fails with an exception, the local entry below is left
		' in place.
		SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
		' The type argument must be SalesProjection to match what the Add and Insert methods in
		' this region store.
		Return Remove(Of Brinofen.BusinessObjects.Projections.SalesProjection)(key)
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an entity projection into cache given an entity projection value and some 
	''' extra info to make the key unique.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 5/17/2005 Created
	''' 04/08/2006 Fixed issue where project cache key was incorrect.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertEntityProjection(ByVal value As Brinofen.BusinessObjects.Projections.SalesProjection, Optional ByVal extra As String = "")
		' No dependency or expiration is given. The key matches GetEntityProjection and
		' RemoveEntityProjection for this extra.
		Insert(MakeCacheKey(CacheKeys.EntityProjection, extra), value)

	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an entity projection into cache given an entity projection value, some 
	''' extra info to make the key unique and cache dependencies.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 5/17/2005 Created
	''' 04/08/2006 Fixed issue where project cache key was incorrect.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertEntityProjection(ByVal value As Brinofen.BusinessObjects.Projections.SalesProjection, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
		' Only a dependency is supplied. The key depends only on CacheKeys.EntityProjection and
		' extra.
		Insert(
		  MakeCacheKey(CacheKeys.EntityProjection, extra),
		  value, dependencies)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an entity projection into cache given an entity projection value, cache 
	''' dependencies, an absolute expiration and a sliding expiration.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 5/17/2005 Created
	''' 04/08/2006 Fixed issue where project cache key was incorrect.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertEntityProjection(ByVal value As Brinofen.BusinessObjects.Projections.SalesProjection, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
		' The dependency and both expirations pass through unchanged under the projection key.
		Insert(
		  MakeCacheKey(CacheKeys.EntityProjection, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an entity projection into cache given an entity projection value, cache 
	''' dependencies, an absolute expiration, a sliding expiration, a cache 
	''' priority and a callback to call upon removal from the cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 5/17/2005 Created
	''' 04/08/2006 Fixed issue where project cache key was incorrect.
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertEntityProjection(ByVal value As Brinofen.BusinessObjects.Projections.SalesProjection, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
		' All arguments go to Insert under the projection key for this extra.
		Insert(
		  MakeCacheKey(CacheKeys.EntityProjection, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Sub

#End Region

#Region " Profiles Integral "

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Adds the integral authorizations objet to the current cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	''' <history>
	''' 12/20/2007 Creted
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function AddIntegralAuthorizations(ByVal value As Dictionary(Of String, IntegralAuthorization), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As Dictionary(Of String, IntegralAuthorization)
		' This shares its key with GetIntegralAuthorizations and RemoveIntegralAuthorizations for
		' a matching extra.
		Return Add(
		 MakeCacheKey(CacheKeys.IntegralAuthorizations, extra),
		 value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Gets the integral authorizations object from the current cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	''' <history>
	''' 12/20/2007 Creted
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function GetIntegralAuthorizations(Optional ByVal extra As String = "") As Dictionary(Of String, IntegralAuthorization)
		' The type argument is the plain Dictionary used by the Add and Insert methods in this
		' region. It must change with them if that type changes.
		Return [Get](Of Dictionary(Of String, IntegralAuthorization))(MakeCacheKey(CacheKeys.IntegralAuthorizations, extra))
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Sends a message so the integral authorizations object is removed in all sessions
	''' on all machine. Then removes the integral authorizations object from the
	''' current cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	''' <history>
	''' 12/20/2007 Creted
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function RemoveIntegralAuthorizations(Optional ByVal extra As String = "") As Dictionary(Of String, IntegralAuthorization)
		' Computing the key once keeps the remote clear and the local removal pointed at the same
		' entry.
		Dim key As String = MakeCacheKey(CacheKeys.IntegralAuthorizations, extra)
		' Other servers are notified before the local entry is dropped. If the send throws, the
		' local Remove is not reached.
		SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
		' The type argument must be the plain Dictionary type that AddIntegralAuthorizations and
		' the Insert overloads store here.
		Return Remove(Of Dictionary(Of String, IntegralAuthorization))(key)
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an IntegralAuthorizations object into the current cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="extra"></param>
	''' <remarks></remarks>
	''' <history>
	''' 12/20/2007 Creted
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertIntegralAuthorizations(ByVal value As Dictionary(Of String, IntegralAuthorization), Optional ByVal extra As String = "")
		' No dependency or expiration is passed. The key matches GetIntegralAuthorizations and
		' RemoveIntegralAuthorizations for this extra.
		Insert(MakeCacheKey(CacheKeys.IntegralAuthorizations, extra), value)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an IntegralAuthorizations object into the current cache given the 
	''' reference data, the cache dependencies and some extra info to make the key unique.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="extra"></param>
	''' <remarks></remarks>
	''' <history>
	''' 12/20/2007 Creted
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertIntegralAuthorizations(ByVal value As Dictionary(Of String, IntegralAuthorization), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
		' Only a dependency is supplied. The key is shared with the other methods in this region
		' for the same extra.
		Insert(
		MakeCacheKey(CacheKeys.IntegralAuthorizations, extra),
		value, dependencies)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an IntegralAuthorizations object into the current cache given the 
	''' reference data and the absolute and sliding expiration times.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="extra"></param>
	''' <remarks></remarks>
	''' <history>
	''' 12/20/2007 Creted
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertIntegralAuthorizations(ByVal value As Dictionary(Of String, IntegralAuthorization), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
		' The dependency and both expirations are passed through as given under the integral
		' authorizations key.
		Insert(
		MakeCacheKey(CacheKeys.IntegralAuthorizations, extra),
		value, dependencies, absoluteExpiration, slidingExpiration)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an IntegralAuthorizations object into the current cache given the 
	''' reference data, the cache dependencies, the absolute and sliding expiration times,
	''' the cache priority, the function to call if removed from the cache and some extra 
	''' info to make the key unique.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks></remarks>
	''' <history>
	''' 12/20/2007 Creted
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertIntegralAuthorizations(ByVal value As Dictionary(Of String, IntegralAuthorization), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
		' Every argument goes to Insert under the integral authorizations key for this extra.
		Insert(MakeCacheKey(CacheKeys.IntegralAuthorizations, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

	End Sub

#End Region

#Region " MPC Header "

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Adds an MpcHeader into cache given an MpcHeader value, cache 
	''' dependencies, an absolute expiration, a sliding expiration, a cache 
	''' priority and a callback to call upon removal from the cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function AddMpcHeader(ByVal value As String, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As String
		' This is stored under CacheKeys.MpcHeader. The footer is also a String, so the key is the
		' only thing separating them.
		Return Add(
		  MakeCacheKey(CacheKeys.MpcHeader, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Gets an MpcHeader from the current cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function GetMpcHeader(Optional ByVal extra As String = "") As String
		' The header is read as String. The footer uses the same type, so a wrong CacheKeys member
		' would still compile and return the other text.
		Return [Get](Of String)(MakeCacheKey(CacheKeys.MpcHeader, extra))

	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Removes an MpcHeader from the current cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function RemoveMpcHeader(Optional ByVal extra As String = "") As String
		' Sharing this key between the message and the removal keeps every server clearing the
		' same header entry.
		Dim key As String = MakeCacheKey(CacheKeys.MpcHeader, extra)
		' The message precedes the local removal. If it throws, the header stays cached on this
		' server.
		SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
		' Header and footer are both typed String, so only the CacheKeys member tells them apart
		' here.
		Return Remove(Of String)(key)
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an MpcHeader into cache given an MpcHeader value and some 
	''' extra info to make the key unique.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertMpcHeader(ByVal value As String, Optional ByVal extra As String = "")
		' No dependency or expiration is passed. This is stored under CacheKeys.MpcHeader, never
		' the footer key.
		Insert(MakeCacheKey(CacheKeys.MpcHeader, extra), value)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an MpcHeader into cache given an MpcHeader value, cache dependencies,
	''' and some extra info to make the key unique.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertMpcHeader(ByVal value As String, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
		' Only a dependency is supplied. The header key depends only on CacheKeys.MpcHeader and
		' extra.
		Insert(
		  MakeCacheKey(CacheKeys.MpcHeader, extra),
		  value, dependencies)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an MpcHeader into cache given an MpcHeader value, cache 
	''' dependencies, an absolute expiration and a sliding expiration.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertMpcHeader(ByVal value As String, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
		' The dependency and both expirations pass through unchanged under the header key.
		Insert(
		  MakeCacheKey(CacheKeys.MpcHeader, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an MpcHeader into cache given an MpcHeader value, cache 
	''' dependencies, an absolute expiration, a sliding expiration, a cache 
	''' priority and a callback to call upon removal from the cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertMpcHeader(ByVal value As String, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
		' All arguments go to Insert under the header key for this extra.
		Insert(
		  MakeCacheKey(CacheKeys.MpcHeader, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Sub

#End Region

#Region " MPC Footer "

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Adds an MpcFooter into cache given an MpcFooter value, cache 
	''' dependencies, an absolute expiration, a sliding expiration, a cache 
	''' priority and a callback to call upon removal from the cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function AddMpcFooter(ByVal value As String, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As String
		' This is stored under CacheKeys.MpcFooter. It uses the same String type as the header,
		' and only the key separates them.
		Return Add(
		  MakeCacheKey(CacheKeys.MpcFooter, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Gets an MpcFooter from the current cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function GetMpcFooter(Optional ByVal extra As String = "") As String
		' The footer is read as String under CacheKeys.MpcFooter. Only this member keeps it from
		' being read as the header.
		Return [Get](Of String)(MakeCacheKey(CacheKeys.MpcFooter, extra))

	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Removes an MpcFooter from the current cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function RemoveMpcFooter(Optional ByVal extra As String = "") As String
		' The message and the removal use this one key, so they always name the same footer entry.
		Dim key As String = MakeCacheKey(CacheKeys.MpcFooter, extra)
		' Notification comes before local removal. If the send throws, the footer stays in this
		' server's cache.
		SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
		' This is read as String, the same type as the header, so only CacheKeys.MpcFooter
		' separates the two.
		Return Remove(Of String)(key)

	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an MpcFooter into cache given an MpcFooter value and some 
	''' extra info to make the key unique.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertMpcFooter(ByVal value As String, Optional ByVal extra As String = "")
		' No dependency or expiration is passed. This is stored under CacheKeys.MpcFooter, never
		' the header key.
		Insert(MakeCacheKey(CacheKeys.MpcFooter, extra), value)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an MpcFooter into cache given an MpcFooter value, cache dependencies,
	''' and some extra info to make the key unique.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertMpcFooter(ByVal value As String, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
		' Only a dependency is supplied. The footer key depends only on CacheKeys.MpcFooter and
		' extra.
		Insert(
		  MakeCacheKey(CacheKeys.MpcFooter, extra),
		  value, dependencies)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an MpcFooter into cache given an MpcFooter value, cache 
	''' dependencies, an absolute expiration and a sliding expiration.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertMpcFooter(ByVal value As String, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
		' The dependency and both expirations pass through unchanged under the footer key.
		Insert(
		  MakeCacheKey(CacheKeys.MpcFooter, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an MpcFooter into cache given an MpcFooter value, cache 
	''' dependencies, an absolute expiration, a sliding expiration, a cache 
	''' priority and a callback to call upon removal from the cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertMpcFooter(ByVal value As String, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
		' All arguments go to Insert under the footer key for this extra.
		Insert(
		  MakeCacheKey(CacheKeys.MpcFooter, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Sub

#End Region

#Region " MPC Rows "

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Adds an MpcRows DataTable into cache given an MpcRows DataTable value, cache 
	''' dependencies, an absolute expiration, a sliding expiration, a cache 
	''' priority and a callback to call upon removal from the cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function AddMpcRows(ByVal value As DataTable, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As DataTable
		' This shares its key with GetMpcRows and RemoveMpcRows when extra matches.
		Return Add(
		  MakeCacheKey(CacheKeys.MpcRows, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Gets an MpcRows DataTable from the current cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function GetMpcRows(Optional ByVal extra As String = "") As DataTable
		' This reads a DataTable under CacheKeys.MpcRows. Pass the same extra that was used on
		' insert.
		Return [Get](Of DataTable)(MakeCacheKey(CacheKeys.MpcRows, extra))
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Removes an MpcRows DataTable from the current cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function RemoveMpcRows(Optional ByVal extra As String = "") As DataTable
		' One key for both steps keeps the remote clear and the local removal on the same rows
		' entry.
		Dim key As String = MakeCacheKey(CacheKeys.MpcRows, extra)
		' Other servers are told before this one drops its copy. If the send throws, the local
		' DataTable is left cached.
		SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
		' The type argument must be DataTable, matching AddMpcRows and the InsertMpcRows
		' overloads.
		Return Remove(Of DataTable)(key)

	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an MpcRows DataTable into cache given an MpcRows DataTable value and some 
	''' extra info to make the key unique.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertMpcRows(ByVal value As DataTable, Optional ByVal extra As String = "")
		' No dependency or expiration is passed. The key matches GetMpcRows and RemoveMpcRows for
		' this extra.
		Insert(MakeCacheKey(CacheKeys.MpcRows, extra), value)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an MpcRows DataTable into cache given an MpcRows DataTable value, cache 
	''' dependencies, and some extra info to make the key unique.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertMpcRows(ByVal value As DataTable, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
		' Only a dependency is supplied. The key depends only on CacheKeys.MpcRows and extra.
		Insert(
		  MakeCacheKey(CacheKeys.MpcRows, extra),
		  value, dependencies)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an MpcRows DataTable into cache given an MpcRows DataTable value, cache 
	''' dependencies, an absolute expiration and a sliding expiration.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertMpcRows(ByVal value As DataTable, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
		' The dependency and both expirations pass through unchanged under the rows key.
		Insert(
		  MakeCacheKey(CacheKeys.MpcRows, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an MpcRows DataTable into cache given an MpcRows DataTable value, cache 
	''' dependencies, an absolute expiration, a sliding expiration, a cache 
	''' priority and a callback to call upon removal from the cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertMpcRows(ByVal value As DataTable, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
		' All arguments go to Insert under the rows key for this extra.
		Insert(
		  MakeCacheKey(CacheKeys.MpcRows, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Sub

#End Region

#Region " Fulfillment Settings (Customization) "

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Adds an FulfillmentSetting into cache given an FulfillmentSetting value, cache 
	''' dependencies, an absolute expiration, a sliding expiration, a cache 
	''' priority and a callback to call upon removal from the cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function AddFulfillmentSetting(ByVal value As FulfillmentSetting, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As FulfillmentSetting
		' This shares its key with GetFulfillmentSetting and RemoveFulfillmentSetting when extra
		' matches.
		Return Add(
		  MakeCacheKey(CacheKeys.FulfillmentSetting, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Gets an FulfillmentSetting from the current cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function GetFulfillmentSetting(Optional ByVal extra As String = "") As FulfillmentSetting
		' This reads a FulfillmentSetting. The key depends only on CacheKeys.FulfillmentSetting
		' and extra.
		Return [Get](Of FulfillmentSetting)(MakeCacheKey(CacheKeys.FulfillmentSetting, extra))
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Removes an FulfillmentSetting from the current cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function RemoveFulfillmentSetting(Optional ByVal extra As String = "") As FulfillmentSetting
		' The same key is used for the message and the removal, so all servers drop the same
		' setting entry.
		Dim key As String = MakeCacheKey(CacheKeys.FulfillmentSetting, extra)
		' The send happens first. If it throws, the local setting below is not removed.
		SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
		' The type argument must be FulfillmentSetting to match the Add and Insert methods in this
		' region.
		Return Remove(Of FulfillmentSetting)(key)

	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an FulfillmentSetting into cache given an FulfillmentSetting value and some 
	''' extra info to make the key unique.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertFulfillmentSetting(ByVal value As FulfillmentSetting, Optional ByVal extra As String = "")
		' No dependency or expiration is passed. The key matches GetFulfillmentSetting and
		' RemoveFulfillmentSetting for this extra.
		Insert(MakeCacheKey(CacheKeys.FulfillmentSetting, extra), value)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an FulfillmentSetting into cache given an FulfillmentSetting value, cache 
	''' dependencies, and some extra info to make the key unique.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertFulfillmentSetting(ByVal value As FulfillmentSetting, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
		' Only a dependency is supplied. The key depends only on CacheKeys.FulfillmentSetting and
		' extra.
		Insert(
		  MakeCacheKey(CacheKeys.FulfillmentSetting, extra),
		  value, dependencies)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an FulfillmentSetting into cache given an FulfillmentSetting value, cache 
	''' dependencies, an absolute expiration and a sliding expiration.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertFulfillmentSetting(ByVal value As FulfillmentSetting, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
		' The dependency and both expirations pass through unchanged under the setting key.
		Insert(
		  MakeCacheKey(CacheKeys.FulfillmentSetting, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts an FulfillmentSetting into cache given an FulfillmentSetting value, cache 
	''' dependencies, an absolute expiration, a sliding expiration, a cache 
	''' priority and a callback to call upon removal from the cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertFulfillmentSetting(ByVal value As FulfillmentSetting, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
		' All arguments go to Insert under the setting key for this extra.
		Insert(
		  MakeCacheKey(CacheKeys.FulfillmentSetting, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Sub

#End Region

#Region " Fulfillment Order State Engine "

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Adds a StateEngine into cache given a StateEngine value, cache 
	''' dependencies, an absolute expiration, a sliding expiration, a cache 
	''' priority and a callback to call upon removal from the cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function AddFulfillOrderStateEngine(ByVal value As StateEngine, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As StateEngine
		' The order engine is stored under CacheKeys.FulfillOrderStateEngine. The detail engine
		' uses its own key, so the two never share an entry.
		Return Add(
		  MakeCacheKey(CacheKeys.FulfillOrderStateEngine, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Gets a StateEngine from the current cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function GetFulfillOrderStateEngine(Optional ByVal extra As String = "") As StateEngine
		' This reads the order engine. The detail engine is a separate entry under
		' CacheKeys.FulfillOrderDetailStateEngine, even though both are StateEngine.
		Return [Get](Of StateEngine)(MakeCacheKey(CacheKeys.FulfillOrderStateEngine, extra))
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Removes a StateEngine from the current cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function RemoveFulfillOrderStateEngine(Optional ByVal extra As String = "") As StateEngine
		' Both the message and the removal use CacheKeys.FulfillOrderStateEngine. The detail
		' engine has a different key, so clearing this one leaves that one alone.
		Dim key As String = MakeCacheKey(CacheKeys.FulfillOrderStateEngine, extra)
		' The message goes out before the local removal. If it throws, the order engine stays
		' cached here.
		SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
		' Order and detail engines share the StateEngine type, so only the key decides which one
		' is removed.
		Return Remove(Of StateEngine)(key)

	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts a StateEngine into cache given a StateEngine value and some 
	''' extra info to make the key unique.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertFulfillOrderStateEngine(ByVal value As StateEngine, Optional ByVal extra As String = "")
		' This is stored under the order engine key. The detail engine overloads write to a
		' different key.
		Insert(MakeCacheKey(CacheKeys.FulfillOrderStateEngine, extra), value)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts a StateEngine into cache given a StateEngine value, cache 
	''' dependencies, and some extra info to make the key unique.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertFulfillOrderStateEngine(ByVal value As StateEngine, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
		' Only a dependency is supplied, under CacheKeys.FulfillOrderStateEngine.
		Insert(
		  MakeCacheKey(CacheKeys.FulfillOrderStateEngine, extra),
		  value, dependencies)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts a StateEngine into cache given a StateEngine value, cache 
	''' dependencies, an absolute expiration and a sliding expiration.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertFulfillOrderStateEngine(ByVal value As StateEngine, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
		' The dependency and both expirations pass through unchanged under the order engine key.
		Insert(
		  MakeCacheKey(CacheKeys.FulfillOrderStateEngine, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts a StateEngine into cache given a StateEngine value, cache 
	''' dependencies, an absolute expiration, a sliding expiration, a cache 
	''' priority and a callback to call upon removal from the cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertFulfillOrderStateEngine(ByVal value As StateEngine, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
		' All arguments go to Insert under the order engine key for this extra.
		Insert(
		  MakeCacheKey(CacheKeys.FulfillOrderStateEngine, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Sub

#End Region

#Region " Fulfillment OrderDetail State Engine "

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Adds a StateEngine into cache given a StateEngine value, cache 
	''' dependencies, an absolute expiration, a sliding expiration, a cache 
	''' priority and a callback to call upon removal from the cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function AddFulfillOrderDetailStateEngine(ByVal value As StateEngine, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As StateEngine
		' The detail engine is stored under its own key, separate from the order engine, although
		' both values are StateEngine.
		Return Add(
		  MakeCacheKey(CacheKeys.FulfillOrderDetailStateEngine, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Gets a StateEngine from the current cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function GetFulfillOrderDetailStateEngine(Optional ByVal extra As String = "") As StateEngine
		' This reads the detail engine. Passing the order engine's key here would also compile,
		' because both entries are StateEngine.
		Return [Get](Of StateEngine)(MakeCacheKey(CacheKeys.FulfillOrderDetailStateEngine, extra))
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Removes a StateEngine from the current cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function RemoveFulfillOrderDetailStateEngine(Optional ByVal extra As String = "") As StateEngine
		' This key differs from the order engine's key, so removing the detail engine does not
		' touch the order engine, here or remotely.
		Dim key As String = MakeCacheKey(CacheKeys.FulfillOrderDetailStateEngine, extra)
		' Other servers are notified first. If the send throws, this server keeps the detail
		' engine.
		SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
		' The type is the same StateEngine used for the order engine, and only
		' CacheKeys.FulfillOrderDetailStateEngine keeps the two apart.
		Return Remove(Of StateEngine)(key)

	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts a StateEngine into cache given a StateEngine value and some 
	''' extra info to make the key unique.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertFulfillOrderDetailStateEngine(ByVal value As StateEngine, Optional ByVal extra As String = "")
		' This is stored under the detail engine key, so it never overwrites the order engine
		' entry.
		Insert(MakeCacheKey(CacheKeys.FulfillOrderDetailStateEngine, extra), value)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts a StateEngine into cache given a StateEngine value, cache 
	''' dependencies, and some extra info to make the key unique.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertFulfillOrderDetailStateEngine(ByVal value As StateEngine, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
		' Only a dependency is supplied, under CacheKeys.FulfillOrderDetailStateEngine.
		Insert(
		  MakeCacheKey(CacheKeys.FulfillOrderDetailStateEngine, extra),
		  value, dependencies)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts a StateEngine into cache given a StateEngine value, cache 
	''' dependencies, an absolute expiration and a sliding expiration.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertFulfillOrderDetailStateEngine(ByVal value As StateEngine, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
		' The dependency and both expirations pass through unchanged under the detail engine key.
		Insert(
		  MakeCacheKey(CacheKeys.FulfillOrderDetailStateEngine, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration)
	End Sub

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Inserts a StateEngine into cache given a StateEngine value, cache 
	''' dependencies, an absolute expiration, a sliding expiration, a cache 
	''' priority and a callback to call upon removal from the cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Sub InsertFulfillOrderDetailStateEngine(ByVal value As StateEngine, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
		' All arguments go to Insert under the detail engine key for this extra.
		Insert(
		  MakeCacheKey(CacheKeys.FulfillOrderDetailStateEngine, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Sub

#End Region

#Region "Fulfillment Order Legend Table"

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Adds a FulfillmentOrderLegendTable into cache given a FulfillmentOrderLegendTable value, cache 
	''' dependencies, an absolute expiration, a sliding expiration, a cache
	''' priority and a callback to call upon removal from the cache.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="dependencies"></param>
	''' <param name="absoluteExpiration"></param>
	''' <param name="slidingExpiration"></param>
	''' <param name="priority"></param>
	''' <param name="onRemoveCallback"></param>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function AddFulfillmentOrderLegendTable(ByVal value As HtmlTable, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As HtmlTable
		' The key depends only on CacheKeys.FulfillmentOrderLegendTable and extra, so
		' GetFulfillmentOrderLegendTable finds this entry only with the same extra.
		Return Add(
		  MakeCacheKey(CacheKeys.FulfillmentOrderLegendTable, extra),
		  value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
	End Function

	''' ----------------------------------------------------------------------------
	''' <summary>
	''' Gets a FulfillmentOrderLegendTable from the current cache.
	''' </summary>
	''' <param name="extra"></param>
	''' <remarks>
	''' </remarks>
	''' <history>
	''' 04/08/2006 Created
	''' </history>
	''' ----------------------------------------------------------------------------
	Public Shared Function GetFulfillmentOrderLegendTable(Optional ByVal extra As String = "") As HtmlTable
		' This reads an HtmlTable under CacheKeys.FulfillmentOrderLegendTable. Pass the same extra
		' that AddFulfillmentOrderLegendTable used.
		Return [Get](Of HtmlTable)(MakeCacheKey(CacheKeys.FulfillmentOrderLegendTable, extra))
	End Function

#End Region

#End Region

End Class
