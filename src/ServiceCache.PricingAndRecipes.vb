' Typed front ends over ServiceCache's generic Insert, Add, Get and Remove helpers, with one
' region for each cached data set: point-of-sale exceptions, entity locations, a travel-path
' value, iPOS products, price templates, order channels, pay cycles and ingredient maps. Every
' member first builds its key with MakeCacheKey from a fixed CacheKeys member plus the optional
' extra string, and nothing is kept between calls. The Insert overloads step up from value-only to
' value, dependency, both expirations, priority and removal callback. Each forwards to the
' Insert(Of T) overload of the same shape. Remove methods first send a clear-cache message for the
' key to the server manager, then remove the local entry and return what Remove(Of T) yields.
Imports RENVATEC.Utilities
Imports System.Web.Caching
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Sales

Partial Public Class ServiceCache

#Region " POSExceptions "

    ''' <summary>
    ''' Only the full form exists for this data set, so callers must pass a dependency, both
    ''' expirations, a priority and a removal callback. Extra comes last because Visual Basic
    ''' requires Optional parameters to follow all required ones.
    ''' </summary>
    Public Shared Sub InsertPOSExceptions( _
        ByVal value As POSExceptionCollection, _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As CacheItemPriority, _
        ByVal onRemoveCallback As CacheItemRemovedCallback, _
        Optional ByVal extra As String = "")
        ' The key is rebuilt on every call from CacheKeys.POSExceptions and extra, so a caller
        ' must pass the same extra each time it wants to reach the same entry.
        Insert(Of POSExceptionCollection)( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.POSExceptions, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration, _
            priority, _
            onRemoveCallback)
    End Sub

#End Region

#Region " EntityLocation "

    ''' <summary>
    ''' Forwards to Add(Of T) with every cache option and hands back, unchanged, whatever that
    ''' helper returns. Unlike the Insert overloads below, this is a function, so callers can
    ''' inspect the outcome of the add.
    ''' </summary>
    Public Shared Function AddEntityLocation( _
        ByVal value As EntityLocationList, _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As CacheItemPriority, _
        ByVal onRemoveCallback As CacheItemRemovedCallback, _
        Optional ByVal extra As String = "") As EntityLocationList
        ' Arguments go in the order key, value, dependency, absolute then sliding expiration,
        ' priority, callback, which every full-form call in this file uses.
        Return Add(Of EntityLocationList)( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityLocation, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration, _
            priority, _
            onRemoveCallback)
    End Function

    ''' <summary>
    ''' Reads the entry written by Add or Insert in this region. The key comes only from
    ''' CacheKeys.EntityLocation and extra, so the reader must use the same extra the writer used.
    ''' </summary>
    Public Shared Function GetEntityLocation(Optional ByVal extra As String = "") As EntityLocationList
        Return [Get](Of EntityLocationList)(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityLocation, extra))
    End Function

    ''' <summary>
    ''' Removal has two steps: the server manager is told to clear this key, then the local copy is
    ''' dropped and the result of Remove(Of T) is returned.
    ''' </summary>
    Public Shared Function RemoveEntityLocation(Optional ByVal extra As String = "") As EntityLocationList
        Dim cacheKey As String = ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityLocation, extra)
        ' The message is sent before the local removal and regardless of it. Nothing checks
        ' whether the entry exists, so a call for an absent key still produces a message. If this
        ' call throws, the next line never runs and the local entry stays in place.
        ServiceCache.SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)
        ' The returned list is whatever Remove(Of T) gives back; this wrapper adds no null
        ' handling of its own.
        Return Remove(Of EntityLocationList)(cacheKey)
    End Function

    ''' <summary>
    ''' Shortest form: only the composed key and the value reach Insert(Of T), so expiration,
    ''' priority and callback are whatever that overload applies.
    ''' </summary>
    Public Shared Sub InsertEntityLocation( _
        ByVal value As EntityLocationList, _
        Optional ByVal extra As String = "")
        Insert(Of EntityLocationList)( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityLocation, extra), _
            value)
    End Sub

    ''' <summary>
    ''' A Nothing dependency is forwarded as is; Insert(Of T) decides what that means.
    ''' </summary>
    Public Shared Sub InsertEntityLocation( _
        ByVal value As EntityLocationList, _
        ByVal dependencies As CacheDependency, _
        Optional ByVal extra As String = "")
        Insert(Of EntityLocationList)( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityLocation, extra), _
            value, _
            dependencies)
    End Sub

    ''' <summary>
    ''' Both expiration values are forwarded unchanged, so any rule about combining an absolute and
    ''' a sliding expiration is enforced by Insert(Of T) or the store beneath it, not here.
    ''' </summary>
    Public Shared Sub InsertEntityLocation( _
        ByVal value As EntityLocationList, _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        Optional ByVal extra As String = "")
        Insert(Of EntityLocationList)( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityLocation, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration)
    End Sub
    
    ''' <summary>
    ''' Same arguments as AddEntityLocation, but this is a Sub: it forwards to Insert(Of T) and
    ''' returns nothing.
    ''' </summary>
    Public Shared Sub InsertEntityLocation( _
        ByVal value As EntityLocationList, _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As CacheItemPriority, _
        ByVal onRemoveCallback As CacheItemRemovedCallback, _
        Optional ByVal extra As String = "")
        Insert(Of EntityLocationList)( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityLocation, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration, _
            priority, _
            onRemoveCallback)
    End Sub

#End Region

#Region " NewItemInTravelPath "

    ''' <summary>
    ''' Stores a single Nullable(Of Long) rather than a collection. The value travels as the generic
    ''' T, so no conversion happens at this layer.
    ''' </summary>
    Public Shared Function AddNewItemInTravelPath( _
        ByVal value As Nullable(Of Long), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As CacheItemPriority, _
        ByVal onRemoveCallback As CacheItemRemovedCallback, _
        Optional ByVal extra As String = "") As Nullable(Of Long)
        Return Add(Of Nullable(Of Long))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.NewItemInTravelPath, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration, _
            priority, _
            onRemoveCallback)
    End Function

    ''' <summary>
    ''' The result type is Nullable(Of Long), so callers should test HasValue before reading Value,
    ''' because reading Value on an empty Nullable throws InvalidOperationException.
    ''' </summary>
    Public Shared Function GetNewItemInTravelPath(Optional ByVal extra As String = "") As Nullable(Of Long)
        Return [Get](Of Nullable(Of Long))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.NewItemInTravelPath, extra))
    End Function

    ''' <summary>
    ''' Same two-step removal as the other regions: the clear-cache message for the composed key
    ''' goes out first, then the local Remove(Of T) runs.
    ''' </summary>
    Public Shared Function RemoveNewItemInTravelPath(Optional ByVal extra As String = "") As Nullable(Of Long)
        Dim cacheKey As String = ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.NewItemInTravelPath, extra)
        ' Passes False and two Nothing arguments, the fixed values used by every Remove in this
        ' file; between regions, only the key varies.
        ServiceCache.SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)
        Return Remove(Of Nullable(Of Long))(cacheKey)
    End Function

    ''' <summary>
    ''' A Nullable(Of Long) with no value becomes Nothing once boxed to Object. Storing an empty
    ''' value therefore amounts to handing Insert(Of T) a null item.
    ''' </summary>
    Public Shared Sub InsertNewItemInTravelPath( _
        ByVal value As Nullable(Of Long), _
        Optional ByVal extra As String = "")
        Insert(Of Nullable(Of Long))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.NewItemInTravelPath, extra), _
            value)
    End Sub

    ''' <summary>
    ''' Dependency-only form; the key and value are handled exactly as in the value-only overload
    ''' above.
    ''' </summary>
    Public Shared Sub InsertNewItemInTravelPath( _
        ByVal value As Nullable(Of Long), _
        ByVal dependencies As CacheDependency, _
        Optional ByVal extra As String = "")
        Insert(Of Nullable(Of Long))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.NewItemInTravelPath, extra), _
            value, _
            dependencies)
    End Sub

    ''' <summary>
    ''' Both expirations are passed without adjustment. For example, an absoluteExpiration one hour
    ''' ahead with a zero sliding TimeSpan reaches Insert(Of T) as exactly those two values.
    ''' </summary>
    Public Shared Sub InsertNewItemInTravelPath( _
        ByVal value As Nullable(Of Long), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        Optional ByVal extra As String = "")
        Insert(Of Nullable(Of Long))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.NewItemInTravelPath, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration)
    End Sub
    
    ''' <summary>
    ''' Full form; priority and onRemoveCallback reach Insert(Of T) in the same positions as in
    ''' AddNewItemInTravelPath.
    ''' </summary>
    Public Shared Sub InsertNewItemInTravelPath( _
        ByVal value As Nullable(Of Long), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As CacheItemPriority, _
        ByVal onRemoveCallback As CacheItemRemovedCallback, _
        Optional ByVal extra As String = "")
        Insert(Of Nullable(Of Long))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.NewItemInTravelPath, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration, _
            priority, _
            onRemoveCallback)
    End Sub

#End Region

#Region " IPOSProduct "

    ''' <summary>
    ''' The value is a Long-keyed dictionary of iPOS Product objects. Its type is spelled out in
    ''' full in every member of this region, since no Imports line covers that namespace.
    ''' </summary>
    Public Shared Function AddIPOSProduct( _
        ByVal value As IDictionary(Of Long, Brinofen.BusinessObjects.BaseSystem.Polling.iPOS.Product), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As CacheItemPriority, _
        ByVal onRemoveCallback As CacheItemRemovedCallback, _
        Optional ByVal extra As String = "") As IDictionary(Of Long, Brinofen.BusinessObjects.BaseSystem.Polling.iPOS.Product)
        ' The whole dictionary is stored under one key, with no per-product entry. Replacing or
        ' dropping one product therefore means writing or removing the full map.
        Return Add(Of IDictionary(Of Long, Brinofen.BusinessObjects.BaseSystem.Polling.iPOS.Product))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.IPOSProduct, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration, _
            priority, _
            onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the dictionary as a single object; the caller then looks up an individual product by
    ''' its Long key.
    ''' </summary>
    Public Shared Function GetIPOSProduct(Optional ByVal extra As String = "") As IDictionary(Of Long, Brinofen.BusinessObjects.BaseSystem.Polling.iPOS.Product)
        Return [Get](Of IDictionary(Of Long, Brinofen.BusinessObjects.BaseSystem.Polling.iPOS.Product))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.IPOSProduct, extra))
    End Function

    ''' <summary>
    ''' Clears the entire product map for this extra, through the server manager message and then
    ''' locally.
    ''' </summary>
    Public Shared Function RemoveIPOSProduct(Optional ByVal extra As String = "") As IDictionary(Of Long, Brinofen.BusinessObjects.BaseSystem.Polling.iPOS.Product)
        Dim cacheKey As String = ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.IPOSProduct, extra)
        ServiceCache.SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)
        Return Remove(Of IDictionary(Of Long, Brinofen.BusinessObjects.BaseSystem.Polling.iPOS.Product))(cacheKey)
    End Function

    ''' <summary>
    ''' An empty dictionary is forwarded like any other; nothing here rejects it.
    ''' </summary>
    Public Shared Sub InsertIPOSProduct( _
        ByVal value As IDictionary(Of Long, Brinofen.BusinessObjects.BaseSystem.Polling.iPOS.Product), _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, Brinofen.BusinessObjects.BaseSystem.Polling.iPOS.Product))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.IPOSProduct, extra), _
            value)
    End Sub

    ''' <summary>
    ''' No overload in this file checks its arguments, so a Nothing value or dependency goes
    ''' straight to Insert(Of T).
    ''' </summary>
    Public Shared Sub InsertIPOSProduct( _
        ByVal value As IDictionary(Of Long, Brinofen.BusinessObjects.BaseSystem.Polling.iPOS.Product), _
        ByVal dependencies As CacheDependency, _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, Brinofen.BusinessObjects.BaseSystem.Polling.iPOS.Product))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.IPOSProduct, extra), _
            value, _
            dependencies)
    End Sub

    Public Shared Sub InsertIPOSProduct( _
        ByVal value As IDictionary(Of Long, Brinofen.BusinessObjects.BaseSystem.Polling.iPOS.Product), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, Brinofen.BusinessObjects.BaseSystem.Polling.iPOS.Product))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.IPOSProduct, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration)
    End Sub
    
    Public Shared Sub InsertIPOSProduct( _
        ByVal value As IDictionary(Of Long, Brinofen.BusinessObjects.BaseSystem.Polling.iPOS.Product), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As CacheItemPriority, _
        ByVal onRemoveCallback As CacheItemRemovedCallback, _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, Brinofen.BusinessObjects.BaseSystem.Polling.iPOS.Product))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.IPOSProduct, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration, _
            priority, _
            onRemoveCallback)
    End Sub

#End Region

#Region " PriceTemplate "

    ''' <summary>
    ''' Integer-keyed map of PriceTemplate objects, stored as one entry under
    ''' CacheKeys.PriceTemplate.
    ''' </summary>
    Public Shared Function AddPriceTemplate( _
        ByVal value As IDictionary(Of Integer, PriceTemplate), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As CacheItemPriority, _
        ByVal onRemoveCallback As CacheItemRemovedCallback, _
        Optional ByVal extra As String = "") As IDictionary(Of Integer, PriceTemplate)
        Return Add(Of IDictionary(Of Integer, PriceTemplate))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PriceTemplate, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration, _
            priority, _
            onRemoveCallback)
    End Function

    ''' <summary>
    ''' With extra "A", the key is built from CacheKeys.PriceTemplate and "A", the same inputs an
    ''' InsertPriceTemplate(map, "A") call uses, so that call's entry is the one read.
    ''' </summary>
    Public Shared Function GetPriceTemplate(Optional ByVal extra As String = "") As IDictionary(Of Integer, PriceTemplate)
        Return [Get](Of IDictionary(Of Integer, PriceTemplate))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PriceTemplate, extra))
    End Function

    ''' <summary>
    ''' Returns the removed map, so the caller can still use it after the key is cleared. The server
    ''' manager message goes out before the removal.
    ''' </summary>
    Public Shared Function RemovePriceTemplate(Optional ByVal extra As String = "") As IDictionary(Of Integer, PriceTemplate)
        Dim cacheKey As String = ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PriceTemplate, extra)
        ServiceCache.SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)
        Return Remove(Of IDictionary(Of Integer, PriceTemplate))(cacheKey)
    End Function

    ''' <summary>
    ''' Stores the template map with no cache options of its own; the longer overloads set
    ''' dependency, expirations or priority.
    ''' </summary>
    Public Shared Sub InsertPriceTemplate( _
        ByVal value As IDictionary(Of Integer, PriceTemplate), _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Integer, PriceTemplate))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PriceTemplate, extra), _
            value)
    End Sub

    Public Shared Sub InsertPriceTemplate( _
        ByVal value As IDictionary(Of Integer, PriceTemplate), _
        ByVal dependencies As CacheDependency, _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Integer, PriceTemplate))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PriceTemplate, extra), _
            value, _
            dependencies)
    End Sub

    ''' <summary>
    ''' Dependency plus both expirations; priority and removal callback are left to Insert(Of T).
    ''' </summary>
    Public Shared Sub InsertPriceTemplate( _
        ByVal value As IDictionary(Of Integer, PriceTemplate), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Integer, PriceTemplate))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PriceTemplate, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration)
    End Sub
    
    Public Shared Sub InsertPriceTemplate( _
        ByVal value As IDictionary(Of Integer, PriceTemplate), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As CacheItemPriority, _
        ByVal onRemoveCallback As CacheItemRemovedCallback, _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Integer, PriceTemplate))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PriceTemplate, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration, _
            priority, _
            onRemoveCallback)
    End Sub

#End Region

#Region " PriceTemplateOrderChannel "

    ''' <summary>
    ''' Maps each Integer key to a List(Of Short), and the entire map is cached as one object. For
    ''' example, an entry 12 -&gt; {1, 4} holds two Short values under key 12.
    ''' </summary>
    Public Shared Function AddPriceTemplateOrderChannel( _
        ByVal value As IDictionary(Of Integer, List(Of Short)), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As CacheItemPriority, _
        ByVal onRemoveCallback As CacheItemRemovedCallback, _
        Optional ByVal extra As String = "") As IDictionary(Of Integer, List(Of Short))
        Return Add(Of IDictionary(Of Integer, List(Of Short)))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PriceTemplateOrderChannel, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration, _
            priority, _
            onRemoveCallback)
    End Function

    Public Shared Function GetPriceTemplateOrderChannel(Optional ByVal extra As String = "") As IDictionary(Of Integer, List(Of Short))
        Return [Get](Of IDictionary(Of Integer, List(Of Short)))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PriceTemplateOrderChannel, extra))
    End Function

    ''' <summary>
    ''' Sends its own message and removes only its own key. RemovePriceTemplate is a separate call,
    ''' and neither method clears the other's entry.
    ''' </summary>
    Public Shared Function RemovePriceTemplateOrderChannel(Optional ByVal extra As String = "") As IDictionary(Of Integer, List(Of Short))
        Dim cacheKey As String = ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PriceTemplateOrderChannel, extra)
        ServiceCache.SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)
        Return Remove(Of IDictionary(Of Integer, List(Of Short)))(cacheKey)
    End Function

    Public Shared Sub InsertPriceTemplateOrderChannel( _
        ByVal value As IDictionary(Of Integer, List(Of Short)), _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Integer, List(Of Short)))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PriceTemplateOrderChannel, extra), _
            value)
    End Sub

    Public Shared Sub InsertPriceTemplateOrderChannel( _
        ByVal value As IDictionary(Of Integer, List(Of Short)), _
        ByVal dependencies As CacheDependency, _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Integer, List(Of Short)))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PriceTemplateOrderChannel, extra), _
            value, _
            dependencies)
    End Sub

    Public Shared Sub InsertPriceTemplateOrderChannel( _
        ByVal value As IDictionary(Of Integer, List(Of Short)), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Integer, List(Of Short)))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PriceTemplateOrderChannel, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration)
    End Sub
    
    ''' <summary>
    ''' The onRemoveCallback given here is passed to Insert(Of T); nothing in this file invokes it
    ''' directly.
    ''' </summary>
    Public Shared Sub InsertPriceTemplateOrderChannel( _
        ByVal value As IDictionary(Of Integer, List(Of Short)), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As CacheItemPriority, _
        ByVal onRemoveCallback As CacheItemRemovedCallback, _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Integer, List(Of Short)))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PriceTemplateOrderChannel, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration, _
            priority, _
            onRemoveCallback)
    End Sub

#End Region

#Region " PayCycles "

    ''' <summary>
    ''' Caches a List(Of DateRange) as one entry. This wrapper neither sorts nor filters the list,
    ''' so the ranges stay in the order the caller built them.
    ''' </summary>
    Public Shared Function AddPayCycles( _
        ByVal value As List(Of DateRange), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As CacheItemPriority, _
        ByVal onRemoveCallback As CacheItemRemovedCallback, _
        Optional ByVal extra As String = "") As List(Of DateRange)
        Return Add(Of List(Of DateRange))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PayCycles, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration, _
            priority, _
            onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the whole list for this extra; callers that need one particular range must search it
    ''' themselves.
    ''' </summary>
    Public Shared Function GetPayCycles(Optional ByVal extra As String = "") As List(Of DateRange)
        Return [Get](Of List(Of DateRange))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PayCycles, extra))
    End Function

    ''' <summary>
    ''' Same two-step removal as elsewhere, returning the removed list.
    ''' </summary>
    Public Shared Function RemovePayCycles(Optional ByVal extra As String = "") As List(Of DateRange)
        Dim cacheKey As String = ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PayCycles, extra)
        ServiceCache.SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)
        Return Remove(Of List(Of DateRange))(cacheKey)
    End Function

    Public Shared Sub InsertPayCycles( _
        ByVal value As List(Of DateRange), _
        Optional ByVal extra As String = "")
        Insert(Of List(Of DateRange))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PayCycles, extra), _
            value)
    End Sub

    Public Shared Sub InsertPayCycles( _
        ByVal value As List(Of DateRange), _
        ByVal dependencies As CacheDependency, _
        Optional ByVal extra As String = "")
        Insert(Of List(Of DateRange))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PayCycles, extra), _
            value, _
            dependencies)
    End Sub

    Public Shared Sub InsertPayCycles( _
        ByVal value As List(Of DateRange), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        Optional ByVal extra As String = "")
        Insert(Of List(Of DateRange))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PayCycles, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration)
    End Sub
    
    Public Shared Sub InsertPayCycles( _
        ByVal value As List(Of DateRange), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As CacheItemPriority, _
        ByVal onRemoveCallback As CacheItemRemovedCallback, _
        Optional ByVal extra As String = "")
        Insert(Of List(Of DateRange))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.PayCycles, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration, _
            priority, _
            onRemoveCallback)
    End Sub

#End Region

#Region " BomCache "

    ''' <summary>
    ''' Long-keyed map of IngredientsCache objects. RecipeCache and ComboCache store the same value
    ''' type, but each region builds its key from its own CacheKeys member, so the three are written
    ''' and read through separate calls.
    ''' </summary>
    Public Shared Function AddBomCache( _
        ByVal value As IDictionary(Of Long, IngredientsCache), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As CacheItemPriority, _
        ByVal onRemoveCallback As CacheItemRemovedCallback, _
        Optional ByVal extra As String = "") As IDictionary(Of Long, IngredientsCache)
        Return Add(Of IDictionary(Of Long, IngredientsCache))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.BomCache, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration, _
            priority, _
            onRemoveCallback)
    End Function

    ''' <summary>
    ''' Reads the map under CacheKeys.BomCache. GetRecipeCache returns the same type from the
    ''' RecipeCache key, so calling the wrong getter still compiles without error.
    ''' </summary>
    Public Shared Function GetBomCache(Optional ByVal extra As String = "") As IDictionary(Of Long, IngredientsCache)
        Return [Get](Of IDictionary(Of Long, IngredientsCache))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.BomCache, extra))
    End Function

    ''' <summary>
    ''' Removes only the BomCache entry for this extra; clearing the RecipeCache entry takes a
    ''' separate call.
    ''' </summary>
    Public Shared Function RemoveBomCache(Optional ByVal extra As String = "") As IDictionary(Of Long, IngredientsCache)
        Dim cacheKey As String = ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.BomCache, extra)
        ServiceCache.SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)
        Return Remove(Of IDictionary(Of Long, IngredientsCache))(cacheKey)
    End Function

    ''' <summary>
    ''' The dictionary reference is handed to Insert(Of T) without any change.
    ''' </summary>
    Public Shared Sub InsertBomCache( _
        ByVal value As IDictionary(Of Long, IngredientsCache), _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, IngredientsCache))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.BomCache, extra), _
            value)
    End Sub

    Public Shared Sub InsertBomCache( _
        ByVal value As IDictionary(Of Long, IngredientsCache), _
        ByVal dependencies As CacheDependency, _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, IngredientsCache))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.BomCache, extra), _
            value, _
            dependencies)
    End Sub

    Public Shared Sub InsertBomCache( _
        ByVal value As IDictionary(Of Long, IngredientsCache), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, IngredientsCache))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.BomCache, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration)
    End Sub
    
    Public Shared Sub InsertBomCache( _
        ByVal value As IDictionary(Of Long, IngredientsCache), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As CacheItemPriority, _
        ByVal onRemoveCallback As CacheItemRemovedCallback, _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, IngredientsCache))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.BomCache, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration, _
            priority, _
            onRemoveCallback)
    End Sub

#End Region

#Region " EntityRecipeZones "

    ''' <summary>
    ''' Maps each Long key to a List(Of Integer), cached whole under CacheKeys.EntityRecipeZones.
    ''' For example, an entry 42 -&gt; {3, 7} keeps two Integer values for key 42.
    ''' </summary>
    Public Shared Function AddEntityRecipeZones( _
        ByVal value As IDictionary(Of Long, List(Of Integer)), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As CacheItemPriority, _
        ByVal onRemoveCallback As CacheItemRemovedCallback, _
        Optional ByVal extra As String = "") As IDictionary(Of Long, List(Of Integer))
        Return Add(Of IDictionary(Of Long, List(Of Integer)))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityRecipeZones, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration, _
            priority, _
            onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the whole Long-to-List(Of Integer) map. The cache entry is chosen only by extra,
    ''' never by any of the Long keys inside it.
    ''' </summary>
    Public Shared Function GetEntityRecipeZones(Optional ByVal extra As String = "") As IDictionary(Of Long, List(Of Integer))
        Return [Get](Of IDictionary(Of Long, List(Of Integer)))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityRecipeZones, extra))
    End Function

    ''' <summary>
    ''' Removal drops the whole map for this extra; there is no way here to drop a single Long key.
    ''' </summary>
    Public Shared Function RemoveEntityRecipeZones(Optional ByVal extra As String = "") As IDictionary(Of Long, List(Of Integer))
        Dim cacheKey As String = ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityRecipeZones, extra)
        ServiceCache.SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)
        Return Remove(Of IDictionary(Of Long, List(Of Integer)))(cacheKey)
    End Function

    Public Shared Sub InsertEntityRecipeZones( _
        ByVal value As IDictionary(Of Long, List(Of Integer)), _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, List(Of Integer)))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityRecipeZones, extra), _
            value)
    End Sub

    ''' <summary>
    ''' Forwards the dependency with the key built from CacheKeys.EntityRecipeZones, the same key
    ''' the getter and remover build.
    ''' </summary>
    Public Shared Sub InsertEntityRecipeZones( _
        ByVal value As IDictionary(Of Long, List(Of Integer)), _
        ByVal dependencies As CacheDependency, _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, List(Of Integer)))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityRecipeZones, extra), _
            value, _
            dependencies)
    End Sub

    Public Shared Sub InsertEntityRecipeZones( _
        ByVal value As IDictionary(Of Long, List(Of Integer)), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, List(Of Integer)))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityRecipeZones, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration)
    End Sub
    
    Public Shared Sub InsertEntityRecipeZones( _
        ByVal value As IDictionary(Of Long, List(Of Integer)), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As CacheItemPriority, _
        ByVal onRemoveCallback As CacheItemRemovedCallback, _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, List(Of Integer)))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.EntityRecipeZones, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration, _
            priority, _
            onRemoveCallback)
    End Sub

#End Region

#Region " RecipeCache "

    ''' <summary>
    ''' Same value type as AddBomCache, but keyed by CacheKeys.RecipeCache, so a map added here is
    ''' read through GetRecipeCache, not GetBomCache.
    ''' </summary>
    Public Shared Function AddRecipeCache( _
        ByVal value As IDictionary(Of Long, IngredientsCache), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As CacheItemPriority, _
        ByVal onRemoveCallback As CacheItemRemovedCallback, _
        Optional ByVal extra As String = "") As IDictionary(Of Long, IngredientsCache)
        Return Add(Of IDictionary(Of Long, IngredientsCache))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.RecipeCache, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration, _
            priority, _
            onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the single cached map, in which each Long key leads to one IngredientsCache.
    ''' </summary>
    Public Shared Function GetRecipeCache(Optional ByVal extra As String = "") As IDictionary(Of Long, IngredientsCache)
        Return [Get](Of IDictionary(Of Long, IngredientsCache))(ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.RecipeCache, extra))
    End Function

    ''' <summary>
    ''' Clears the recipe map through the server manager message first, then locally.
    ''' </summary>
    Public Shared Function RemoveRecipeCache(Optional ByVal extra As String = "") As IDictionary(Of Long, IngredientsCache)
        Dim cacheKey As String = ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.RecipeCache, extra)
        ServiceCache.SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)
        Return Remove(Of IDictionary(Of Long, IngredientsCache))(cacheKey)
    End Function

    Public Shared Sub InsertRecipeCache( _
        ByVal value As IDictionary(Of Long, IngredientsCache), _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, IngredientsCache))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.RecipeCache, extra), _
            value)
    End Sub

    Public Shared Sub InsertRecipeCache( _
        ByVal value As IDictionary(Of Long, IngredientsCache), _
        ByVal dependencies As CacheDependency, _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, IngredientsCache))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.RecipeCache, extra), _
            value, _
            dependencies)
    End Sub

    Public Shared Sub InsertRecipeCache( _
        ByVal value As IDictionary(Of Long, IngredientsCache), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, IngredientsCache))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.RecipeCache, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration)
    End Sub
    
    Public Shared Sub InsertRecipeCache( _
        ByVal value As IDictionary(Of Long, IngredientsCache), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As CacheItemPriority, _
        ByVal onRemoveCallback As CacheItemRemovedCallback, _
        Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, IngredientsCache))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.RecipeCache, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration, _
            priority, _
            onRemoveCallback)
    End Sub

#End Region

#Region " ComboCache "

    ''' <summary>
    ''' This region offers an Add alone, taking every option. It keys by CacheKeys.ComboCache and
    ''' stores the same IngredientsCache map type as BomCache and RecipeCache, returning the result
    ''' of Add(Of T).
    ''' </summary>
    Public Shared Function AddComboCache( _
        ByVal value As IDictionary(Of Long, IngredientsCache), _
        ByVal dependencies As CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As CacheItemPriority, _
        ByVal onRemoveCallback As CacheItemRemovedCallback, _
        Optional ByVal extra As String = "") As IDictionary(Of Long, IngredientsCache)
        Return Add(Of IDictionary(Of Long, IngredientsCache))( _
            ServiceCache.MakeCacheKey(ServiceCache.CacheKeys.ComboCache, extra), _
            value, _
            dependencies, _
            absoluteExpiration, _
            slidingExpiration, _
            priority, _
            onRemoveCallback)
    End Function

#End Region

End Class
