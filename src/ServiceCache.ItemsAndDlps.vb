' Typed wrappers over the shared ServiceCache store for ten kinds of cached data: sales items,
' items, vendors, units of measure, DLPS production item dictionaries, comparable store analysis
' lists, entity time dictionaries, item topping lists and counts, and a DLPS calculation object.
' Each method builds a key with MakeCacheKey from one CacheKeys member and the optional extra
' string, then passes that key and the caller's arguments to the generic ServiceCache.Get, Insert,
' Add or Remove with the matching type argument. Get, Insert and Add only touch ServiceCache. Each
' Remove first calls SendClearCacheMessageToServerManager with the same key and then removes the
' entry. A read finds a written value only when it uses the same CacheKeys member, the same extra
' and the same type argument as the write.
Imports Brinofen.Labour.BusinessObjects.Settings
Imports Brinofen.BusinessObjects

Partial Public Class ServiceCache

#Region "Sales Item"

    ''' <summary>
    ''' Reads the sales item stored for this extra; the key is rebuilt from CacheKeys.SalesItem and
    ''' extra on every call, so a caller that inserted with "A" must read with "A" as well.
    ''' </summary>
    Public Shared Function GetSalesItem(Optional ByVal extra As String = "") As SalesItem

        ' The SalesItem type argument matches the one every InsertSalesItem overload uses, so a
        ' value stored by those overloads is read back under the same key and type.
        Return ServiceCache.Get(Of SalesItem)(MakeCacheKey(CacheKeys.SalesItem, extra))

    End Function

    ''' <summary>
    ''' Removes the sales item entry and returns the result of ServiceCache.Remove; Remove is the
    ''' only operation in this region that also notifies the server manager.
    ''' </summary>
    Public Shared Function RemoveSalesItem(Optional ByVal extra As String = "") As SalesItem

        ' The key is built once and held in a local, so the clear message and the local removal
        ' are certain to target the identical string.
        Dim cacheKey = MakeCacheKey(CacheKeys.SalesItem, extra)
        ' Called before the local removal, with no check on whether an entry exists, so the
        ' message is sent even when nothing is cached under the key; every Remove wrapper in this
        ' file passes the same False, Nothing, Nothing arguments.
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)
        ' Whatever ServiceCache.Remove yields for the key is returned to the caller unchanged.
        Return ServiceCache.Remove(Of SalesItem)(cacheKey)

    End Function

    ''' <summary>
    ''' Key and value are the only arguments passed on; a String cannot convert to CacheDependency,
    ''' so a call such as InsertSalesItem(v, "store7") binds here and uses "store7" as extra.
    ''' </summary>
    Public Shared Sub InsertSalesItem(ByVal value As SalesItem, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of SalesItem)(MakeCacheKey(CacheKeys.SalesItem, extra), value)
    End Sub

    ''' <summary>
    ''' Adds a CacheDependency, which is passed on as given; extra stays last, so it must follow
    ''' dependencies or be named.
    ''' </summary>
    Public Shared Sub InsertSalesItem(ByVal value As SalesItem, ByVal dependencies As System.Web.Caching.CacheDependency, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of SalesItem)(MakeCacheKey(CacheKeys.SalesItem, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' absoluteExpiration and slidingExpiration go to ServiceCache.Insert untouched; this wrapper
    ''' does not check the pair itself.
    ''' </summary>
    Public Shared Sub InsertSalesItem(ByVal value As SalesItem, ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of SalesItem)(MakeCacheKey(CacheKeys.SalesItem, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' In the fullest overload, every argument except extra reaches ServiceCache.Insert in the
    ''' order it arrives; extra is used only to build the key.
    ''' </summary>
    Public Shared Sub InsertSalesItem(ByVal value As SalesItem, ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As System.Web.Caching.CacheItemPriority, ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of SalesItem)(MakeCacheKey(CacheKeys.SalesItem, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

#End Region

#Region "Item"

    ''' <summary>
    ''' Add exists only in the full seven-argument form; it returns what ServiceCache.Add returns
    ''' for the composed Item key and sends no clear message.
    ''' </summary>
    Public Shared Function AddItem(ByVal value As Item, ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As System.Web.Caching.CacheItemPriority, ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, Optional ByVal extra As String = "") As Item
        ' Add and Insert are separate ServiceCache calls, so choosing AddItem rather than
        ' InsertItem selects ServiceCache.Add's handling of a key that already holds a value.
        Return ServiceCache.Add(Of Item)(MakeCacheKey(CacheKeys.Item, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Function

    ''' <summary>
    ''' With no argument, extra defaults to the empty string, so GetItem() and GetItem("") build the
    ''' same key and return the same entry.
    ''' </summary>
    Public Shared Function GetItem(Optional ByVal extra As String = "") As Item

        ' The Item type argument must stay in step with AddItem and the InsertItem overloads,
        ' which store under the same CacheKeys.Item key.
        Return ServiceCache.Get(Of Item)(MakeCacheKey(CacheKeys.Item, extra))

    End Function

    ''' <summary>
    ''' Same order as every Remove in this file: compose the key, send the clear message, then
    ''' remove the local entry and return it.
    ''' </summary>
    Public Shared Function RemoveItem(Optional ByVal extra As String = "") As Item

        Dim cacheKey = MakeCacheKey(CacheKeys.Item, extra)
        ' Only RemoveItem sends this message; InsertItem and AddItem do not, so replacing a cached
        ' item by inserting sends nothing to the server manager.
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)
        ' The returned value comes from ServiceCache.Remove, so callers receive whatever that call
        ' reports for the key.
        Return ServiceCache.Remove(Of Item)(cacheKey)

    End Function

    ''' <summary>
    ''' Stores the item with default cache options, since only the key and value are passed; a
    ''' following GetItem with the same extra uses the same key.
    ''' </summary>
    Public Shared Sub InsertItem(ByVal value As Item, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Item)(MakeCacheKey(CacheKeys.Item, extra), value)
    End Sub

    ''' <summary>
    ''' Passes the dependency through, so the entry is tied to whatever that CacheDependency
    ''' watches.
    ''' </summary>
    Public Shared Sub InsertItem(ByVal value As Item, ByVal dependencies As System.Web.Caching.CacheDependency, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Item)(MakeCacheKey(CacheKeys.Item, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Both expiration values pass through unchanged; the caller supplies both because this
    ''' overload has no defaults for them.
    ''' </summary>
    Public Shared Sub InsertItem(ByVal value As Item, ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Item)(MakeCacheKey(CacheKeys.Item, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Priority and removal callback are added here; extra remains the final optional parameter
    ''' after the callback.
    ''' </summary>
    Public Shared Sub InsertItem(ByVal value As Item, ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As System.Web.Caching.CacheItemPriority, ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Item)(MakeCacheKey(CacheKeys.Item, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

#End Region

#Region "Vendor"

    ''' <summary>
    ''' Full-form Add for vendors under CacheKeys.Vendor; like the other Add wrappers, it sends no
    ''' clear message.
    ''' </summary>
    Public Shared Function AddVendor(ByVal value As Vendor, ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As System.Web.Caching.CacheItemPriority, ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, Optional ByVal extra As String = "") As Vendor
        Return ServiceCache.Add(Of Vendor)(MakeCacheKey(CacheKeys.Vendor, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Vendor lookup; entries stored with different extra strings are separate because extra takes
    ''' part in the key on every call.
    ''' </summary>
    Public Shared Function GetVendor(Optional ByVal extra As String = "") As Vendor

        ' The Vendor type argument pairs this read with the Insert and Add calls in this region.
        Return ServiceCache.Get(Of Vendor)(MakeCacheKey(CacheKeys.Vendor, extra))

    End Function

    ''' <summary>
    ''' Removal broadcasts the vendor key before dropping the local entry, the same sequence used
    ''' for the other cached types.
    ''' </summary>
    Public Shared Function RemoveVendor(Optional ByVal extra As String = "") As Vendor

        Dim cacheKey = MakeCacheKey(CacheKeys.Vendor, extra)
        ' The same composed key built on the line above is sent, so the message and the removal
        ' name one entry.
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)
        ' The vendor value reported by ServiceCache.Remove is handed back to the caller.
        Return ServiceCache.Remove(Of Vendor)(cacheKey)

    End Function

    ''' <summary>
    ''' Minimal vendor insert: only the composed key and the value are passed on.
    ''' </summary>
    Public Shared Sub InsertVendor(ByVal value As Vendor, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Vendor)(MakeCacheKey(CacheKeys.Vendor, extra), value)
    End Sub

    ''' <summary>
    ''' Dependency-based vendor insert; the CacheDependency object is handed on as received.
    ''' </summary>
    Public Shared Sub InsertVendor(ByVal value As Vendor, ByVal dependencies As System.Web.Caching.CacheDependency, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Vendor)(MakeCacheKey(CacheKeys.Vendor, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Expiration-based vendor insert; both time values reach ServiceCache.Insert as received.
    ''' </summary>
    Public Shared Sub InsertVendor(ByVal value As Vendor, ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Vendor)(MakeCacheKey(CacheKeys.Vendor, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Full vendor insert that passes priority and callback along with the earlier arguments.
    ''' </summary>
    Public Shared Sub InsertVendor(ByVal value As Vendor, ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As System.Web.Caching.CacheItemPriority, ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Vendor)(MakeCacheKey(CacheKeys.Vendor, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

#End Region

#Region "UOM"

    ''' <summary>
    ''' UnitOfMeasure values live under CacheKeys.UOM; this Add forwards every option and returns
    ''' ServiceCache.Add's result.
    ''' </summary>
    Public Shared Function AddUOM(ByVal value As UnitOfMeasure, ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As System.Web.Caching.CacheItemPriority, ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, Optional ByVal extra As String = "") As UnitOfMeasure
        Return ServiceCache.Add(Of UnitOfMeasure)(MakeCacheKey(CacheKeys.UOM, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Reads the unit of measure for this extra; a read with a different extra builds a different
    ''' key from the one used to store.
    ''' </summary>
    Public Shared Function GetUOM(Optional ByVal extra As String = "") As UnitOfMeasure

        ' The UnitOfMeasure type argument is the same one used by AddUOM and InsertUOM, so this
        ' read targets the entries they write.
        Return ServiceCache.Get(Of UnitOfMeasure)(MakeCacheKey(CacheKeys.UOM, extra))

    End Function

    ''' <summary>
    ''' Broadcasts, then removes the UOM entry, returning ServiceCache.Remove's result.
    ''' </summary>
    Public Shared Function RemoveUOM(Optional ByVal extra As String = "") As UnitOfMeasure

        Dim cacheKey = MakeCacheKey(CacheKeys.UOM, extra)
        ' The message is sent even when no UOM is cached locally, since nothing is checked before
        ' this call.
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)
        Return ServiceCache.Remove(Of UnitOfMeasure)(cacheKey)

    End Function

    ''' <summary>
    ''' Stores a unit of measure with only the key and value passed on.
    ''' </summary>
    Public Shared Sub InsertUOM(ByVal value As UnitOfMeasure, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of UnitOfMeasure)(MakeCacheKey(CacheKeys.UOM, extra), value)
    End Sub

    ''' <summary>
    ''' Same as the previous overload, with a dependency passed through.
    ''' </summary>
    Public Shared Sub InsertUOM(ByVal value As UnitOfMeasure, ByVal dependencies As System.Web.Caching.CacheDependency, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of UnitOfMeasure)(MakeCacheKey(CacheKeys.UOM, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' The expiration values go straight to ServiceCache.Insert with no adjustment.
    ''' </summary>
    Public Shared Sub InsertUOM(ByVal value As UnitOfMeasure, ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of UnitOfMeasure)(MakeCacheKey(CacheKeys.UOM, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' The fullest UOM insert; extra is still the last parameter.
    ''' </summary>
    Public Shared Sub InsertUOM(ByVal value As UnitOfMeasure, ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As System.Web.Caching.CacheItemPriority, ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of UnitOfMeasure)(MakeCacheKey(CacheKeys.UOM, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

#End Region

#Region "DLPS Production Items"

    ''' <summary>
    ''' Caches a whole dictionary of DLPSDisplayItemList keyed by Long under a single cache key, so
    ''' the dictionary is stored and retrieved as one value.
    ''' </summary>
    Public Shared Function AddDLPSProductionItems(ByVal value As Dictionary(Of Long, BusinessObjects.Inventory.DLPSDisplayItemList), ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As System.Web.Caching.CacheItemPriority, ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, Optional ByVal extra As String = "") As Dictionary(Of Long, BusinessObjects.Inventory.DLPSDisplayItemList)
        Return ServiceCache.Add(Of Dictionary(Of Long, BusinessObjects.Inventory.DLPSDisplayItemList))(MakeCacheKey(CacheKeys.DLPSProductionItems, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' The return type is the concrete Dictionary, matching the type argument used when storing
    ''' under CacheKeys.DLPSProductionItems.
    ''' </summary>
    Public Shared Function GetDLPSProductionItems(Optional ByVal extra As String = "") As Dictionary(Of Long, BusinessObjects.Inventory.DLPSDisplayItemList)

        ' Reading with IDictionary instead of Dictionary would be a different type argument; this
        ' wrapper keeps the concrete type so that it matches its Insert and Add counterparts.
        Return ServiceCache.Get(Of Dictionary(Of Long, BusinessObjects.Inventory.DLPSDisplayItemList))(MakeCacheKey(CacheKeys.DLPSProductionItems, extra))

    End Function

    ''' <summary>
    ''' Removing clears the whole dictionary entry at once; individual Long keys inside it are not
    ''' addressed by this wrapper.
    ''' </summary>
    Public Shared Function RemoveDLPSProductionItems(Optional ByVal extra As String = "") As Dictionary(Of Long, BusinessObjects.Inventory.DLPSDisplayItemList)

        Dim cacheKey = MakeCacheKey(CacheKeys.DLPSProductionItems, extra)
        ' The server manager is told about the composed DLPS key before the local entry goes.
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)
        ' The removed dictionary, as reported by ServiceCache.Remove, is returned.
        Return ServiceCache.Remove(Of Dictionary(Of Long, BusinessObjects.Inventory.DLPSDisplayItemList))(cacheKey)

    End Function

    ''' <summary>
    ''' Stores the dictionary itself as the cached value under the DLPS production items key.
    ''' </summary>
    Public Shared Sub InsertDLPSProductionItems(ByVal value As Dictionary(Of Long, BusinessObjects.Inventory.DLPSDisplayItemList), Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Dictionary(Of Long, BusinessObjects.Inventory.DLPSDisplayItemList))(MakeCacheKey(CacheKeys.DLPSProductionItems, extra), value)
    End Sub

    ''' <summary>
    ''' Dependency overload for the DLPS dictionary; the dependency applies to the whole entry.
    ''' </summary>
    Public Shared Sub InsertDLPSProductionItems(ByVal value As Dictionary(Of Long, BusinessObjects.Inventory.DLPSDisplayItemList), ByVal dependencies As System.Web.Caching.CacheDependency, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Dictionary(Of Long, BusinessObjects.Inventory.DLPSDisplayItemList))(MakeCacheKey(CacheKeys.DLPSProductionItems, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Expiration overload; one expiration governs the entire dictionary, not its individual
    ''' entries.
    ''' </summary>
    Public Shared Sub InsertDLPSProductionItems(ByVal value As Dictionary(Of Long, BusinessObjects.Inventory.DLPSDisplayItemList), ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Dictionary(Of Long, BusinessObjects.Inventory.DLPSDisplayItemList))(MakeCacheKey(CacheKeys.DLPSProductionItems, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Full overload for the DLPS dictionary with priority and removal callback.
    ''' </summary>
    Public Shared Sub InsertDLPSProductionItems(ByVal value As Dictionary(Of Long, BusinessObjects.Inventory.DLPSDisplayItemList), ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As System.Web.Caching.CacheItemPriority, ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Dictionary(Of Long, BusinessObjects.Inventory.DLPSDisplayItemList))(MakeCacheKey(CacheKeys.DLPSProductionItems, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

#End Region

#Region "ComparableStoreAnalysisList"
    ''' <summary>
    ''' The cache key member is ComparableStoreSalesAnalysis while the stored type is
    ''' ComparableStoreAnalysisList; every method in this region pairs these two names.
    ''' </summary>
    Public Shared Function AddComparableStoreSalesAnalysis(ByVal value As BusinessObjects.Welmera.ComparableStoreAnalysisList, ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As System.Web.Caching.CacheItemPriority, ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, Optional ByVal extra As String = "") As BusinessObjects.Welmera.ComparableStoreAnalysisList
        Return ServiceCache.Add(Of BusinessObjects.Welmera.ComparableStoreAnalysisList)(MakeCacheKey(CacheKeys.ComparableStoreSalesAnalysis, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function
    ''' <summary>
    ''' Reads the analysis list for this extra under CacheKeys.ComparableStoreSalesAnalysis.
    ''' </summary>
    Public Shared Function GetComparableStoreSalesAnalysis(Optional ByVal extra As String = "") As BusinessObjects.Welmera.ComparableStoreAnalysisList
        Return ServiceCache.Get(Of BusinessObjects.Welmera.ComparableStoreAnalysisList)(MakeCacheKey(CacheKeys.ComparableStoreSalesAnalysis, extra))
    End Function
    ''' <summary>
    ''' Broadcast then local removal, as in the other Remove wrappers.
    ''' </summary>
    Public Shared Function RemoveComparableStoreSalesAnalysis(Optional ByVal extra As String = "") As BusinessObjects.Welmera.ComparableStoreAnalysisList
        Dim cacheKey = MakeCacheKey(CacheKeys.ComparableStoreSalesAnalysis, extra)
        ' The key sent is the one composed on the line above, including extra.
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)
        Return ServiceCache.Remove(Of BusinessObjects.Welmera.ComparableStoreAnalysisList)(cacheKey)
    End Function
    ''' <summary>
    ''' Stores the analysis list with only the key and value passed on.
    ''' </summary>
    Public Shared Sub InsertComparableStoreSalesAnalysis(ByVal value As BusinessObjects.Welmera.ComparableStoreAnalysisList, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of BusinessObjects.Welmera.ComparableStoreAnalysisList)(MakeCacheKey(CacheKeys.ComparableStoreSalesAnalysis, extra), value)
    End Sub
    ''' <summary>
    ''' Dependency overload for the analysis list.
    ''' </summary>
    Public Shared Sub InsertComparableStoreSalesAnalysis(ByVal value As BusinessObjects.Welmera.ComparableStoreAnalysisList, ByVal dependencies As System.Web.Caching.CacheDependency, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of BusinessObjects.Welmera.ComparableStoreAnalysisList)(MakeCacheKey(CacheKeys.ComparableStoreSalesAnalysis, extra), value, dependencies)
    End Sub
    ''' <summary>
    ''' Expiration overload for the analysis list; both time values pass through as given.
    ''' </summary>
    Public Shared Sub InsertComparableStoreSalesAnalysis(ByVal value As BusinessObjects.Welmera.ComparableStoreAnalysisList, ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of BusinessObjects.Welmera.ComparableStoreAnalysisList)(MakeCacheKey(CacheKeys.ComparableStoreSalesAnalysis, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub
    ''' <summary>
    ''' Full overload; priority and callback are forwarded alongside the rest.
    ''' </summary>
    Public Shared Sub InsertComparableStoreSalesAnalysis(ByVal value As BusinessObjects.Welmera.ComparableStoreAnalysisList, ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As System.Web.Caching.CacheItemPriority, ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of BusinessObjects.Welmera.ComparableStoreAnalysisList)(MakeCacheKey(CacheKeys.ComparableStoreSalesAnalysis, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

#End Region

#Region "Entity Time"

    ''' <summary>
    ''' Entity time data is cached as an IDictionary(Of Long, EntityTimeList); because the type
    ''' argument is the interface, any implementation of it can be stored here.
    ''' </summary>
    Public Shared Function AddEntityTime(ByVal value As System.Collections.Generic.IDictionary(Of Long, BusinessObjects.EntityTimeList), ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As System.Web.Caching.CacheItemPriority, ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Long, BusinessObjects.EntityTimeList)
        Return ServiceCache.Add(Of System.Collections.Generic.IDictionary(Of Long, BusinessObjects.EntityTimeList))(MakeCacheKey(CacheKeys.EntityTime, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function
    ''' <summary>
    ''' Returns the interface type, so callers see IDictionary members only, whichever
    ''' implementation was stored.
    ''' </summary>
    Public Shared Function GetEntityTime(Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Long, BusinessObjects.EntityTimeList)
        Return ServiceCache.Get(Of System.Collections.Generic.IDictionary(Of Long, BusinessObjects.EntityTimeList))(MakeCacheKey(CacheKeys.EntityTime, extra))
    End Function
    ''' <summary>
    ''' Removes the entity time dictionary for this extra after broadcasting its key.
    ''' </summary>
    Public Shared Function RemoveEntityTime(Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Long, BusinessObjects.EntityTimeList)
        Dim cacheKey = MakeCacheKey(CacheKeys.EntityTime, extra)
        ' Sent before removal, with the same False, Nothing, Nothing arguments as the other
        ' wrappers.
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)
        Return ServiceCache.Remove(Of System.Collections.Generic.IDictionary(Of Long, BusinessObjects.EntityTimeList))(cacheKey)
    End Function
    ''' <summary>
    ''' Stores the entity time dictionary under CacheKeys.EntityTime with only the key and value
    ''' passed on.
    ''' </summary>
    Public Shared Sub InsertEntityTime(ByVal value As System.Collections.Generic.IDictionary(Of Long, BusinessObjects.EntityTimeList), Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, BusinessObjects.EntityTimeList))(MakeCacheKey(CacheKeys.EntityTime, extra), value)
    End Sub
    ''' <summary>
    ''' Dependency overload for entity time.
    ''' </summary>
    Public Shared Sub InsertEntityTime(ByVal value As System.Collections.Generic.IDictionary(Of Long, BusinessObjects.EntityTimeList), ByVal dependencies As System.Web.Caching.CacheDependency, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, BusinessObjects.EntityTimeList))(MakeCacheKey(CacheKeys.EntityTime, extra), value, dependencies)
    End Sub
    ''' <summary>
    ''' Expiration overload for entity time.
    ''' </summary>
    Public Shared Sub InsertEntityTime(ByVal value As System.Collections.Generic.IDictionary(Of Long, BusinessObjects.EntityTimeList), ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, BusinessObjects.EntityTimeList))(MakeCacheKey(CacheKeys.EntityTime, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub
    ''' <summary>
    ''' Full overload for entity time.
    ''' </summary>
    Public Shared Sub InsertEntityTime(ByVal value As System.Collections.Generic.IDictionary(Of Long, BusinessObjects.EntityTimeList), ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As System.Web.Caching.CacheItemPriority, ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, BusinessObjects.EntityTimeList))(MakeCacheKey(CacheKeys.EntityTime, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

#End Region

#Region "ItemToppingList"

    ''' <summary>
    ''' Topping lists are keyed by Integer, whereas topping counts below are keyed by Long; generic
    ''' interfaces do not convert between key types, so the two dictionaries cannot be swapped
    ''' between these wrappers.
    ''' </summary>
    Public Shared Function AddItemToppingList(ByVal value As System.Collections.Generic.IDictionary(Of Integer, Brinofen.Inventory.BusinessObjects.ItemToppingList), ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As System.Web.Caching.CacheItemPriority, ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Integer, Brinofen.Inventory.BusinessObjects.ItemToppingList)
        Return ServiceCache.Add(Of System.Collections.Generic.IDictionary(Of Integer, Brinofen.Inventory.BusinessObjects.ItemToppingList))(MakeCacheKey(CacheKeys.ItemToppingList, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Reads the topping list dictionary for this extra under CacheKeys.ItemToppingList.
    ''' </summary>
    Public Shared Function GetItemToppingList(Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Integer, Brinofen.Inventory.BusinessObjects.ItemToppingList)

        ' The type argument names the interface with Integer keys, which must match what was
        ' inserted under this key.
        Return ServiceCache.Get(Of System.Collections.Generic.IDictionary(Of Integer, Brinofen.Inventory.BusinessObjects.ItemToppingList))(MakeCacheKey(CacheKeys.ItemToppingList, extra))

    End Function

    ''' <summary>
    ''' Removes the topping list dictionary after notifying the server manager.
    ''' </summary>
    Public Shared Function RemoveItemToppingList(Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Integer, Brinofen.Inventory.BusinessObjects.ItemToppingList)

        Dim cacheKey = MakeCacheKey(CacheKeys.ItemToppingList, extra)
        ' The composed topping list key is sent before the local entry is dropped.
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)
        ' The dictionary reported by ServiceCache.Remove is returned.
        Return ServiceCache.Remove(Of System.Collections.Generic.IDictionary(Of Integer, Brinofen.Inventory.BusinessObjects.ItemToppingList))(cacheKey)

    End Function

    ''' <summary>
    ''' Stores the topping list dictionary with only the key and value passed on.
    ''' </summary>
    Public Shared Sub InsertItemToppingList(ByVal value As System.Collections.Generic.IDictionary(Of Integer, Brinofen.Inventory.BusinessObjects.ItemToppingList), Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Integer, Brinofen.Inventory.BusinessObjects.ItemToppingList))(MakeCacheKey(CacheKeys.ItemToppingList, extra), value)
    End Sub

    ''' <summary>
    ''' Dependency overload for topping lists.
    ''' </summary>
    Public Shared Sub InsertItemToppingList(ByVal value As System.Collections.Generic.IDictionary(Of Integer, Brinofen.Inventory.BusinessObjects.ItemToppingList), ByVal dependencies As System.Web.Caching.CacheDependency, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Integer, Brinofen.Inventory.BusinessObjects.ItemToppingList))(MakeCacheKey(CacheKeys.ItemToppingList, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Expiration overload for topping lists.
    ''' </summary>
    Public Shared Sub InsertItemToppingList(ByVal value As System.Collections.Generic.IDictionary(Of Integer, Brinofen.Inventory.BusinessObjects.ItemToppingList), ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Integer, Brinofen.Inventory.BusinessObjects.ItemToppingList))(MakeCacheKey(CacheKeys.ItemToppingList, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Full overload for topping lists; extra stays after the callback.
    ''' </summary>
    Public Shared Sub InsertItemToppingList(ByVal value As System.Collections.Generic.IDictionary(Of Integer, Brinofen.Inventory.BusinessObjects.ItemToppingList), ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As System.Web.Caching.CacheItemPriority, ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Integer, Brinofen.Inventory.BusinessObjects.ItemToppingList))(MakeCacheKey(CacheKeys.ItemToppingList, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

#End Region

#Region "ItemToppingCount"

    ''' <summary>
    ''' Caches a Long-keyed dictionary of Integer counts under CacheKeys.ItemToppingCount, separate
    ''' from the topping list entry.
    ''' </summary>
    Public Shared Function AddItemToppingCount(ByVal value As System.Collections.Generic.IDictionary(Of Long, Integer), ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As System.Web.Caching.CacheItemPriority, ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Long, Integer)
        Return ServiceCache.Add(Of System.Collections.Generic.IDictionary(Of Long, Integer))(MakeCacheKey(CacheKeys.ItemToppingCount, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

    ''' <summary>
    ''' Returns the count dictionary for this extra; the Long key type must match what was stored.
    ''' </summary>
    Public Shared Function GetItemToppingCount(Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Long, Integer)

        ' Same type argument as the Add and Insert wrappers in this region, so this read targets
        ' their entries.
        Return ServiceCache.Get(Of System.Collections.Generic.IDictionary(Of Long, Integer))(MakeCacheKey(CacheKeys.ItemToppingCount, extra))

    End Function

    ''' <summary>
    ''' Clears the count dictionary entry, broadcasting first.
    ''' </summary>
    Public Shared Function RemoveItemToppingCount(Optional ByVal extra As String = "") As System.Collections.Generic.IDictionary(Of Long, Integer)

        Dim cacheKey = MakeCacheKey(CacheKeys.ItemToppingCount, extra)
        ' The same broadcast step as every other Remove, using the composed count key.
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)
        Return ServiceCache.Remove(Of System.Collections.Generic.IDictionary(Of Long, Integer))(cacheKey)

    End Function

    ''' <summary>
    ''' Stores the count dictionary with only the key and value passed on.
    ''' </summary>
    Public Shared Sub InsertItemToppingCount(ByVal value As System.Collections.Generic.IDictionary(Of Long, Integer), Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, Integer))(MakeCacheKey(CacheKeys.ItemToppingCount, extra), value)
    End Sub

    ''' <summary>
    ''' Dependency overload for topping counts.
    ''' </summary>
    Public Shared Sub InsertItemToppingCount(ByVal value As System.Collections.Generic.IDictionary(Of Long, Integer), ByVal dependencies As System.Web.Caching.CacheDependency, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, Integer))(MakeCacheKey(CacheKeys.ItemToppingCount, extra), value, dependencies)
    End Sub

    ''' <summary>
    ''' Expiration overload for topping counts.
    ''' </summary>
    Public Shared Sub InsertItemToppingCount(ByVal value As System.Collections.Generic.IDictionary(Of Long, Integer), ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, Integer))(MakeCacheKey(CacheKeys.ItemToppingCount, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' Full overload for topping counts.
    ''' </summary>
    Public Shared Sub InsertItemToppingCount(ByVal value As System.Collections.Generic.IDictionary(Of Long, Integer), ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As System.Web.Caching.CacheItemPriority, ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of System.Collections.Generic.IDictionary(Of Long, Integer))(MakeCacheKey(CacheKeys.ItemToppingCount, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

#End Region

#Region "Dlps Calculation Cache Data"
    ''' <summary>
    ''' Caches a single DlpsCalculationCacheObject under CacheKeys.DlpsCalculationData; Add sends no
    ''' clear message.
    ''' </summary>
    Public Shared Function AddDlpsCalculationData(ByVal value As Brinofen.Inventory.BusinessObjects.ClientSpecific.QUAREBEX.DlpsCalculationCacheObject, ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As System.Web.Caching.CacheItemPriority, ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, Optional ByVal extra As String = "") As Brinofen.Inventory.BusinessObjects.ClientSpecific.QUAREBEX.DlpsCalculationCacheObject
        Return ServiceCache.Add(Of Brinofen.Inventory.BusinessObjects.ClientSpecific.QUAREBEX.DlpsCalculationCacheObject)(MakeCacheKey(CacheKeys.DlpsCalculationData, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function
    ''' <summary>
    ''' Reads the calculation object for this extra with the same type argument used by its Insert
    ''' and Add wrappers.
    ''' </summary>
    Public Shared Function GetDlpsCalculationData(Optional ByVal extra As String = "") As Brinofen.Inventory.BusinessObjects.ClientSpecific.QUAREBEX.DlpsCalculationCacheObject
        Return ServiceCache.Get(Of Brinofen.Inventory.BusinessObjects.ClientSpecific.QUAREBEX.DlpsCalculationCacheObject)(MakeCacheKey(CacheKeys.DlpsCalculationData, extra))
    End Function
    ''' <summary>
    ''' Broadcasts the calculation key, then removes it locally and returns the removed object.
    ''' </summary>
    Public Shared Function RemoveDlpsCalculationData(Optional ByVal extra As String = "") As Brinofen.Inventory.BusinessObjects.ClientSpecific.QUAREBEX.DlpsCalculationCacheObject
        Dim cacheKey = MakeCacheKey(CacheKeys.DlpsCalculationData, extra)
        ' Sent before the removal, whether or not an entry exists.
        SendClearCacheMessageToServerManager(cacheKey, False, Nothing, Nothing)
        Return ServiceCache.Remove(Of Brinofen.Inventory.BusinessObjects.ClientSpecific.QUAREBEX.DlpsCalculationCacheObject)(cacheKey)
    End Function
    ''' <summary>
    ''' Stores the calculation object with only the key and value passed on.
    ''' </summary>
    Public Shared Sub InsertDlpsCalculationData(ByVal value As Brinofen.Inventory.BusinessObjects.ClientSpecific.QUAREBEX.DlpsCalculationCacheObject, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Brinofen.Inventory.BusinessObjects.ClientSpecific.QUAREBEX.DlpsCalculationCacheObject)(MakeCacheKey(CacheKeys.DlpsCalculationData, extra), value)
    End Sub
    ''' <summary>
    ''' Dependency overload for the calculation object.
    ''' </summary>
    Public Shared Sub InsertDlpsCalculationData(ByVal value As Brinofen.Inventory.BusinessObjects.ClientSpecific.QUAREBEX.DlpsCalculationCacheObject, ByVal dependencies As System.Web.Caching.CacheDependency, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Brinofen.Inventory.BusinessObjects.ClientSpecific.QUAREBEX.DlpsCalculationCacheObject)(MakeCacheKey(CacheKeys.DlpsCalculationData, extra), value, dependencies)
    End Sub
    ''' <summary>
    ''' Expiration overload for the calculation object.
    ''' </summary>
    Public Shared Sub InsertDlpsCalculationData(ByVal value As Brinofen.Inventory.BusinessObjects.ClientSpecific.QUAREBEX.DlpsCalculationCacheObject, ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Brinofen.Inventory.BusinessObjects.ClientSpecific.QUAREBEX.DlpsCalculationCacheObject)(MakeCacheKey(CacheKeys.DlpsCalculationData, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub
    ''' <summary>
    ''' Full overload for the calculation object; every argument except extra is passed through in
    ''' order.
    ''' </summary>
    Public Shared Sub InsertDlpsCalculationData(ByVal value As Brinofen.Inventory.BusinessObjects.ClientSpecific.QUAREBEX.DlpsCalculationCacheObject, ByVal dependencies As System.Web.Caching.CacheDependency, ByVal absoluteExpiration As Date, ByVal slidingExpiration As TimeSpan, ByVal priority As System.Web.Caching.CacheItemPriority, ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ServiceCache.Insert(Of Brinofen.Inventory.BusinessObjects.ClientSpecific.QUAREBEX.DlpsCalculationCacheObject)(MakeCacheKey(CacheKeys.DlpsCalculationData, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
#End Region

End Class
