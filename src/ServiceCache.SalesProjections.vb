' Typed helpers around a shared cache, one group of methods per kind of value: sales item category
' mappings, three shapes of sales projections, a single product mix and its list, message queue
' information, labour rulesets and POS exceptions, each under its own CacheKeys member. Every
' method first turns that member and the caller's extra string into a key with MakeCacheKey, then
' hands the key to the generic Get, Remove, Insert or Add helper with the concrete type as the
' type argument. The key is rebuilt on every call and nothing else is kept between calls, so a
' writer and a reader reach the same entry by passing the same extra. Each Remove method sends
' SendClearCacheMessageToServerManager the key before removing locally. The Insert overloads
' forward more System.Web.Caching options as they grow, from a bare value up to priority and a
' removal callback.
Partial Public Class ServiceCache
    ''' <summary>
    ''' The key comes from the same CacheKeys member and extra that the Insert overloads below use,
    ''' so Insert(list, "s7") followed by Get("s7") hands MakeCacheKey identical inputs both times
    ''' and reads back that entry.
    ''' </summary>
    Public Shared Function GetCustomIDMappedImportSalesItemCategoryMappings(Optional ByVal extra As String = "") As BusinessObjects.CustomIDMappedImportMapSourceSalesItemCategoryList
        ' The concrete list type is given as the type argument, so the caller gets a typed list
        ' with no cast; what happens when the stored object has another type is decided inside
        ' Get.
        Return [Get](Of BusinessObjects.CustomIDMappedImportMapSourceSalesItemCategoryList)(MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemCategoryMappings, extra))
    End Function

    ''' <summary>
    ''' Removal for category mappings sends the clear message and then removes locally, in that
    ''' order, and returns what the local removal reports.
    ''' </summary>
    Public Shared Function RemoveCustomIDMappedImportSalesItemCategoryMappings(Optional ByVal extra As String = "") As BusinessObjects.CustomIDMappedImportMapSourceSalesItemCategoryList
        ' The key is built once into a local so that the message and the local removal below name
        ' exactly the same entry.
        Dim key As String = MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemCategoryMappings, extra)
        ' Every Remove method in this class passes False here. The call comes before the entry
        ' leaves this cache, so an exception thrown from it stops the method before Remove is
        ' reached and the local entry stays.
        SendClearCacheMessageToServerManager(key, False)
        ' Returns the removed list as Remove reports it, so a caller can inspect what was taken
        ' out; no check precedes the call, so the message above is sent even when nothing was
        ' cached under the key.
        Return Remove(Of BusinessObjects.CustomIDMappedImportMapSourceSalesItemCategoryList)(key)
    End Function

    ''' <summary>
    ''' Shortest overload: only the key and value reach Insert, so expiration, dependency and
    ''' priority are whatever that helper applies when they are absent.
    ''' </summary>
    Public Shared Sub InsertCustomIDMappedImportSalesItemCategoryMappings( _
                        ByVal value As BusinessObjects.CustomIDMappedImportMapSourceSalesItemCategoryList, _
                        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemCategoryMappings, extra)
        Insert(Of BusinessObjects.CustomIDMappedImportMapSourceSalesItemCategoryList)(key, value)
    End Sub

    ''' <summary>
    ''' Adds a CacheDependency; in System.Web.Caching such a dependency removes the entry when a
    ''' watched file or cache key changes. A String passed as the second argument selects the
    ''' shorter overload above, because String has no conversion to CacheDependency.
    ''' </summary>
    Public Shared Sub InsertCustomIDMappedImportSalesItemCategoryMappings( _
                        ByVal value As BusinessObjects.CustomIDMappedImportMapSourceSalesItemCategoryList, _
                        ByVal dependencies As System.Web.Caching.CacheDependency, _
                        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemCategoryMappings, extra)
        Insert(Of BusinessObjects.CustomIDMappedImportMapSourceSalesItemCategoryList)(key, value, dependencies)
    End Sub

    ''' <summary>
    ''' Both expirations are passed on unchanged. With System.Web.Caching a caller normally sets one
    ''' and passes Cache.NoAbsoluteExpiration or Cache.NoSlidingExpiration for the other.
    ''' </summary>
    Public Shared Sub InsertCustomIDMappedImportSalesItemCategoryMappings( _
                        ByVal value As BusinessObjects.CustomIDMappedImportMapSourceSalesItemCategoryList, _
                        ByVal dependencies As System.Web.Caching.CacheDependency, _
                        ByVal absoluteExpiration As Date, _
                        ByVal slidingExpiration As TimeSpan, _
                        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemCategoryMappings, extra)
        Insert(Of BusinessObjects.CustomIDMappedImportMapSourceSalesItemCategoryList)(key, value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

    ''' <summary>
    ''' The fullest overload, matching the seven-argument shape of Cache.Insert in
    ''' System.Web.Caching once the key is built here; extra stays last so it can still be left out.
    ''' </summary>
    Public Shared Sub InsertCustomIDMappedImportSalesItemCategoryMappings( _
                        ByVal value As BusinessObjects.CustomIDMappedImportMapSourceSalesItemCategoryList, _
                        ByVal dependencies As System.Web.Caching.CacheDependency, _
                        ByVal absoluteExpiration As Date, _
                        ByVal slidingExpiration As TimeSpan, _
                        ByVal priority As System.Web.Caching.CacheItemPriority, _
                        ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, _
                        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemCategoryMappings, extra)
        Insert(Of BusinessObjects.CustomIDMappedImportMapSourceSalesItemCategoryList)(key, value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ' Sales Projections Per Day
    Public Shared Function AddSalesProjectionsPerDay( _
        ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList), _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As System.Web.Caching.CacheItemPriority, _
        ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, _
        Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList)
        ' The Add form for per-day projections always takes the full set of dependency,
        ' expiration, priority and callback arguments, and returns whatever the shared Add helper
        ' gives back for this key, typed as the dictionary.
        Return [Add](Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(MakeCacheKey(CacheKeys.SalesProjectionsPerDay, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function
    ''' <summary>
    ''' The per-day, per-15-minute and per-date-range groups share the value type IDictionary(Of
    ''' String, SalesProjectionList) and differ only in CacheKeys member, so calling the wrong
    ''' group's Get still compiles but reads a different entry.
    ''' </summary>
    Public Shared Function GetSalesProjectionsPerDay( _
        Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList)
        Return [Get](Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(MakeCacheKey(CacheKeys.SalesProjectionsPerDay, extra))
    End Function
    ''' <summary>
    ''' The clear message goes out for the per-day key whether or not this cache holds anything
    ''' under it, since no lookup happens first.
    ''' </summary>
    Public Shared Function RemoveSalesProjectionsPerDay( _
        Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList)
        Dim key As String = MakeCacheKey(CacheKeys.SalesProjectionsPerDay, extra)
        SendClearCacheMessageToServerManager(key, False)
        Return Remove(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(key)
    End Function
    ''' <summary>
    ''' A second Insert with the same extra targets the same key as the first; two per-day
    ''' dictionaries need different extra values to be cached side by side.
    ''' </summary>
    Public Shared Sub InsertSalesProjectionsPerDay( _
        ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList), _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.SalesProjectionsPerDay, extra)
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(key, value)
    End Sub
    ''' <summary>
    ''' The dependencies argument is passed on as given, including Nothing, with no check in this
    ''' method.
    ''' </summary>
    Public Shared Sub InsertSalesProjectionsPerDay( _
        ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList), _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.SalesProjectionsPerDay, extra)
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(key, value, dependencies)
    End Sub
    ''' <summary>
    ''' Neither the Date nor the TimeSpan is validated here, so any range check belongs to Insert or
    ''' to the cache beneath it.
    ''' </summary>
    Public Shared Sub InsertSalesProjectionsPerDay( _
        ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList), _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.SalesProjectionsPerDay, extra)
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(key, value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub
    ''' <summary>
    ''' With System.Web.Caching, a CacheItemRemovedCallback receives the key, value and removal
    ''' reason; the key it sees is the full string built by MakeCacheKey, not extra alone.
    ''' </summary>
    Public Shared Sub InsertSalesProjectionsPerDay( _
        ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList), _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As System.Web.Caching.CacheItemPriority, _
        ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.SalesProjectionsPerDay, extra)
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(key, value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ' Sales Projections Per 15min
    Public Shared Function AddSalesProjectionsPer15Min( _
        ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList), _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As System.Web.Caching.CacheItemPriority, _
        ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, _
        Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList)
        ' Same shape as the per-day Add, but starting from CacheKeys.SalesProjectionsPer15Min, so
        ' AddSalesProjectionsPer15Min(d, ..., "x") and AddSalesProjectionsPerDay(d, ..., "x") give
        ' MakeCacheKey different first arguments.
        Return [Add](Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(MakeCacheKey(CacheKeys.SalesProjectionsPer15Min, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function
    ''' <summary>
    ''' Callers should check the result before indexing the dictionary, because what arrives for an
    ''' absent key is decided by Get.
    ''' </summary>
    Public Shared Function GetSalesProjectionsPer15Min( _
        Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList)
        Return [Get](Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(MakeCacheKey(CacheKeys.SalesProjectionsPer15Min, extra))
    End Function
    ''' <summary>
    ''' Like the other Remove methods, the 15-minute key is built once, the message is sent, and
    ''' then the local entry is removed.
    ''' </summary>
    Public Shared Function RemoveSalesProjectionsPer15Min( _
        Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList)
        Dim key As String = MakeCacheKey(CacheKeys.SalesProjectionsPer15Min, extra)
        SendClearCacheMessageToServerManager(key, False)
        Return Remove(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(key)
    End Function
    ''' <summary>
    ''' Value-only insert for 15-minute projections; a caller that needs expiry must use one of the
    ''' longer overloads below.
    ''' </summary>
    Public Shared Sub InsertSalesProjectionsPer15Min( _
        ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList), _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.SalesProjectionsPer15Min, extra)
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(key, value)
    End Sub
    Public Shared Sub InsertSalesProjectionsPer15Min( _
        ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList), _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.SalesProjectionsPer15Min, extra)
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(key, value, dependencies)
    End Sub
    ''' <summary>
    ''' The 15-minute projections take the same expiration pair as the other groups; nothing here
    ''' ties the expiry to the 15-minute granularity the name suggests.
    ''' </summary>
    Public Shared Sub InsertSalesProjectionsPer15Min( _
        ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList), _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.SalesProjectionsPer15Min, extra)
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(key, value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub
    ''' <summary>
    ''' Priority and onRemoveCallback go to Insert exactly as received; a Nothing callback is
    ''' forwarded as Nothing.
    ''' </summary>
    Public Shared Sub InsertSalesProjectionsPer15Min( _
        ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList), _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As System.Web.Caching.CacheItemPriority, _
        ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.SalesProjectionsPer15Min, extra)
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(key, value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ' Sales Projections Per Date Range
    Public Shared Function AddSalesProjectionsPerDateRange( _
        ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList), _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As System.Web.Caching.CacheItemPriority, _
        ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, _
        Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList)
        ' Add for date-range projections; its result is typed as the same dictionary, so the value
        ' returned by Add can be used directly without a cast.
        Return [Add](Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(MakeCacheKey(CacheKeys.SalesProjectionsPerDateRange, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function
    ''' <summary>
    ''' A caller that caches several ranges must tell them apart through extra, since this method
    ''' gives MakeCacheKey nothing else to distinguish them, e.g. extra "A" and extra "B" for two
    ''' ranges.
    ''' </summary>
    Public Shared Function GetSalesProjectionsPerDateRange( _
        Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList)
        Return [Get](Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(MakeCacheKey(CacheKeys.SalesProjectionsPerDateRange, extra))
    End Function
    ''' <summary>
    ''' The message names only this one key, so other date-range entries stored under different
    ''' extra values are left out of this call.
    ''' </summary>
    Public Shared Function RemoveSalesProjectionsPerDateRange( _
        Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList)
        Dim key As String = MakeCacheKey(CacheKeys.SalesProjectionsPerDateRange, extra)
        SendClearCacheMessageToServerManager(key, False)
        Return Remove(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(key)
    End Function
    ''' <summary>
    ''' Value-only insert for date-range projections; the key comes solely from
    ''' CacheKeys.SalesProjectionsPerDateRange and extra.
    ''' </summary>
    Public Shared Sub InsertSalesProjectionsPerDateRange( _
        ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList), _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.SalesProjectionsPerDateRange, extra)
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(key, value)
    End Sub
    Public Shared Sub InsertSalesProjectionsPerDateRange( _
        ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList), _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.SalesProjectionsPerDateRange, extra)
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(key, value, dependencies)
    End Sub
    ''' <summary>
    ''' Expiration values reach Insert together with the date-range key and dependencies, in the
    ''' same order as the parameters.
    ''' </summary>
    Public Shared Sub InsertSalesProjectionsPerDateRange( _
        ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList), _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.SalesProjectionsPerDateRange, extra)
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(key, value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub
    ''' <summary>
    ''' The full overload for date ranges; as with the other groups, the removal callback is
    ''' registered against the built key, not against extra.
    ''' </summary>
    Public Shared Sub InsertSalesProjectionsPerDateRange( _
        ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList), _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As System.Web.Caching.CacheItemPriority, _
        ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.SalesProjectionsPerDateRange, extra)
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.Projections.SalesProjectionList))(key, value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub


    ' Transaction Sales Item Product Mix Single
    Public Shared Function AddTransactionSalesItemProductMix( _
        ByVal value As BusinessObjects.TransactionSalesItemProductMix, _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As System.Web.Caching.CacheItemPriority, _
        ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, _
        Optional ByVal extra As String = "") As BusinessObjects.TransactionSalesItemProductMix
        ' A single TransactionSalesItemProductMix object, kept under a CacheKeys member separate
        ' from the list form further down, so the single and list entries are addressed separately
        ' even when extra is equal.
        Return [Add](Of BusinessObjects.TransactionSalesItemProductMix)(MakeCacheKey(CacheKeys.TransactionSalesItemProductMix, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function
    ''' <summary>
    ''' Returns one product mix object rather than a list; reading a list stored with
    ''' InsertTransactionSalesItemProductMixList needs the List getter.
    ''' </summary>
    Public Shared Function GetTransactionSalesItemProductMix(Optional ByVal extra As String = "") As BusinessObjects.TransactionSalesItemProductMix
        Return [Get](Of BusinessObjects.TransactionSalesItemProductMix)(MakeCacheKey(CacheKeys.TransactionSalesItemProductMix, extra))
    End Function
    ''' <summary>
    ''' Sends the clear message for the single-object key and returns the removed object typed as
    ''' TransactionSalesItemProductMix.
    ''' </summary>
    Public Shared Function RemoveTransactionSalesItemProductMix(Optional ByVal extra As String = "") As BusinessObjects.TransactionSalesItemProductMix
        Dim key As String = MakeCacheKey(CacheKeys.TransactionSalesItemProductMix, extra)
        SendClearCacheMessageToServerManager(key, False)
        Return Remove(Of BusinessObjects.TransactionSalesItemProductMix)(key)
    End Function
    ''' <summary>
    ''' Value-only insert of the single product mix; it replaces nothing in the list entry, because
    ''' that entry uses another CacheKeys member.
    ''' </summary>
    Public Shared Sub InsertTransactionSalesItemProductMix( _
        ByVal value As BusinessObjects.TransactionSalesItemProductMix, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.TransactionSalesItemProductMix, extra)
        Insert(Of BusinessObjects.TransactionSalesItemProductMix)(key, value)
    End Sub
    Public Shared Sub InsertTransactionSalesItemProductMix( _
        ByVal value As BusinessObjects.TransactionSalesItemProductMix, _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.TransactionSalesItemProductMix, extra)
        Insert(Of BusinessObjects.TransactionSalesItemProductMix)(key, value, dependencies)
    End Sub
    Public Shared Sub InsertTransactionSalesItemProductMix( _
        ByVal value As BusinessObjects.TransactionSalesItemProductMix, _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.TransactionSalesItemProductMix, extra)
        Insert(Of BusinessObjects.TransactionSalesItemProductMix)(key, value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub
    Public Shared Sub InsertTransactionSalesItemProductMix( _
        ByVal value As BusinessObjects.TransactionSalesItemProductMix, _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As System.Web.Caching.CacheItemPriority, _
        ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.TransactionSalesItemProductMix, extra)
        Insert(Of BusinessObjects.TransactionSalesItemProductMix)(key, value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ' Transaction Sales Item Product Mix List
    Public Shared Function AddTransactionSalesItemProductMixList( _
        ByVal value As BusinessObjects.TransactionSalesItemProductMixList, _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As System.Web.Caching.CacheItemPriority, _
        ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, _
        Optional ByVal extra As String = "") As BusinessObjects.TransactionSalesItemProductMixList
        ' Add for the product mix list, taking all dependency, expiration, priority and callback
        ' arguments and returning the helper's result typed as TransactionSalesItemProductMixList.
        Return [Add](Of BusinessObjects.TransactionSalesItemProductMixList)(MakeCacheKey(CacheKeys.TransactionSalesItemProductMixList, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function
    ''' <summary>
    ''' Reads the list form under CacheKeys.TransactionSalesItemProductMixList; the single-object
    ''' getter above does not reach this entry.
    ''' </summary>
    Public Shared Function GetTransactionSalesItemProductMixList(Optional ByVal extra As String = "") As BusinessObjects.TransactionSalesItemProductMixList
        Return [Get](Of BusinessObjects.TransactionSalesItemProductMixList)(MakeCacheKey(CacheKeys.TransactionSalesItemProductMixList, extra))
    End Function
    Public Shared Function RemoveTransactionSalesItemProductMixList(Optional ByVal extra As String = "") As BusinessObjects.TransactionSalesItemProductMixList
        Dim key As String = MakeCacheKey(CacheKeys.TransactionSalesItemProductMixList, extra)
        SendClearCacheMessageToServerManager(key, False)
        Return Remove(Of BusinessObjects.TransactionSalesItemProductMixList)(key)
    End Function
    ''' <summary>
    ''' Shortest insert for the list form; an existing entry under the same extra is targeted again
    ''' by the same key.
    ''' </summary>
    Public Shared Sub InsertTransactionSalesItemProductMixList( _
        ByVal value As BusinessObjects.TransactionSalesItemProductMixList, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.TransactionSalesItemProductMixList, extra)
        Insert(Of BusinessObjects.TransactionSalesItemProductMixList)(key, value)
    End Sub
    Public Shared Sub InsertTransactionSalesItemProductMixList( _
        ByVal value As BusinessObjects.TransactionSalesItemProductMixList, _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.TransactionSalesItemProductMixList, extra)
        Insert(Of BusinessObjects.TransactionSalesItemProductMixList)(key, value, dependencies)
    End Sub
    Public Shared Sub InsertTransactionSalesItemProductMixList( _
        ByVal value As BusinessObjects.TransactionSalesItemProductMixList, _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.TransactionSalesItemProductMixList, extra)
        Insert(Of BusinessObjects.TransactionSalesItemProductMixList)(key, value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub
    ''' <summary>
    ''' The full overload for the list form, forwarding all five cache options as given after
    ''' building the list key.
    ''' </summary>
    Public Shared Sub InsertTransactionSalesItemProductMixList( _
        ByVal value As BusinessObjects.TransactionSalesItemProductMixList, _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As System.Web.Caching.CacheItemPriority, _
        ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.TransactionSalesItemProductMixList, extra)
        Insert(Of BusinessObjects.TransactionSalesItemProductMixList)(key, value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ' Message Queue Information
    Public Shared Function AddMessageQueueInformation( _
        ByVal value As BusinessObjects.BaseSystem.Queues.MessageQueueInformationList, _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As System.Web.Caching.CacheItemPriority, _
        ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, _
        Optional ByVal extra As String = "") As BusinessObjects.BaseSystem.Queues.MessageQueueInformationList
        ' Add for message queue information; several lists can be held side by side, one per
        ' distinct extra passed to MakeCacheKey.
        Return [Add](Of BusinessObjects.BaseSystem.Queues.MessageQueueInformationList)(MakeCacheKey(CacheKeys.MessageQueueInformation, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function
    ''' <summary>
    ''' Returns the queue information list stored under CacheKeys.MessageQueueInformation for this
    ''' extra, typed as MessageQueueInformationList.
    ''' </summary>
    Public Shared Function GetMessageQueueInformation( _
        Optional ByVal extra As String = "") As BusinessObjects.BaseSystem.Queues.MessageQueueInformationList
        Return [Get](Of BusinessObjects.BaseSystem.Queues.MessageQueueInformationList)(MakeCacheKey(CacheKeys.MessageQueueInformation, extra))
    End Function
    Public Shared Function RemoveMessageQueueInformation( _
        Optional ByVal extra As String = "") As BusinessObjects.BaseSystem.Queues.MessageQueueInformationList
        Dim key As String = MakeCacheKey(CacheKeys.MessageQueueInformation, extra)
        SendClearCacheMessageToServerManager(key, False)
        Return Remove(Of BusinessObjects.BaseSystem.Queues.MessageQueueInformationList)(key)
    End Function
    ''' <summary>
    ''' Value-only insert of queue information; callers wanting the entry to expire on its own use
    ''' the expiration overloads.
    ''' </summary>
    Public Shared Sub InsertMessageQueueInformation( _
        ByVal value As BusinessObjects.BaseSystem.Queues.MessageQueueInformationList, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.MessageQueueInformation, extra)
        Insert(Of BusinessObjects.BaseSystem.Queues.MessageQueueInformationList)(key, value)
    End Sub
    Public Shared Sub InsertMessageQueueInformation( _
        ByVal value As BusinessObjects.BaseSystem.Queues.MessageQueueInformationList, _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.MessageQueueInformation, extra)
        Insert(Of BusinessObjects.BaseSystem.Queues.MessageQueueInformationList)(key, value, dependencies)
    End Sub
    ''' <summary>
    ''' Absolute and sliding expiration for queue information are forwarded unchanged, together with
    ''' the dependency.
    ''' </summary>
    Public Shared Sub InsertMessageQueueInformation( _
        ByVal value As BusinessObjects.BaseSystem.Queues.MessageQueueInformationList, _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.MessageQueueInformation, extra)
        Insert(Of BusinessObjects.BaseSystem.Queues.MessageQueueInformationList)(key, value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub
    Public Shared Sub InsertMessageQueueInformation( _
        ByVal value As BusinessObjects.BaseSystem.Queues.MessageQueueInformationList, _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As System.Web.Caching.CacheItemPriority, _
        ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.MessageQueueInformation, extra)
        Insert(Of BusinessObjects.BaseSystem.Queues.MessageQueueInformationList)(key, value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ' Ruleset
    Public Shared Function AddRuleset( _
        ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase), _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As System.Web.Caching.CacheItemPriority, _
        ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, _
        Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase)
        ' Rulesets are cached as one dictionary from String to LabourRulesetBase; no method here
        ' works on a single ruleset, so replacing one through the cache means inserting a whole
        ' dictionary again under the same extra.
        Return [Add](Of IDictionary(Of String, Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase))(MakeCacheKey(CacheKeys.Ruleset, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function
    ''' <summary>
    ''' Reads the whole ruleset dictionary; looking up one ruleset by its String key happens on the
    ''' returned dictionary, after the caller has checked what Get returned.
    ''' </summary>
    Public Shared Function GetRuleset( _
        Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase)
        Return [Get](Of IDictionary(Of String, Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase))(MakeCacheKey(CacheKeys.Ruleset, extra))
    End Function
    ''' <summary>
    ''' Clears and removes the entire ruleset dictionary for this extra in one call, message first.
    ''' </summary>
    Public Shared Function RemoveRuleset( _
        Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase)
        Dim key As String = MakeCacheKey(CacheKeys.Ruleset, extra)
        SendClearCacheMessageToServerManager(key, False)
        Return Remove(Of IDictionary(Of String, Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase))(key)
    End Function
    ''' <summary>
    ''' Value-only insert of the ruleset dictionary under CacheKeys.Ruleset and extra.
    ''' </summary>
    Public Shared Sub InsertRuleset( _
        ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase), _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.Ruleset, extra)
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase))(key, value)
    End Sub
    Public Shared Sub InsertRuleset( _
        ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase), _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.Ruleset, extra)
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase))(key, value, dependencies)
    End Sub
    Public Shared Sub InsertRuleset( _
        ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase), _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.Ruleset, extra)
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase))(key, value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub
    ''' <summary>
    ''' The full ruleset overload; a removal callback given here runs for the dictionary as a whole,
    ''' since the dictionary is a single entry.
    ''' </summary>
    Public Shared Sub InsertRuleset( _
        ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase), _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As System.Web.Caching.CacheItemPriority, _
        ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.Ruleset, extra)
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.BaseSystem.Rules.LabourRulesetBase))(key, value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub

    ' POS Exceptions
    Public Shared Function AddPOSExceptions( _
        ByVal value As Brinofen.BusinessObjects.POSExceptionCollection, _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        ByVal priority As System.Web.Caching.CacheItemPriority, _
        ByVal onRemoveCallback As System.Web.Caching.CacheItemRemovedCallback, _
        Optional ByVal extra As String = "") As Brinofen.BusinessObjects.POSExceptionCollection
        ' Add for POS exceptions, and the only method here that takes a priority and removal
        ' callback for this key, because the POS Insert overloads end at the expiration pair.
        Return [Add](Of Brinofen.BusinessObjects.POSExceptionCollection)(MakeCacheKey(CacheKeys.POSExceptions, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function
    ''' <summary>
    ''' Returns the POSExceptionCollection stored for this extra, typed so that no cast is needed.
    ''' </summary>
    Public Shared Function GetPOSExceptions( _
        Optional ByVal extra As String = "") As Brinofen.BusinessObjects.POSExceptionCollection
        Return [Get](Of Brinofen.BusinessObjects.POSExceptionCollection)(MakeCacheKey(CacheKeys.POSExceptions, extra))
    End Function
    ''' <summary>
    ''' Same order as elsewhere: the key is built once, the clear message is sent, and then the
    ''' collection is removed and returned.
    ''' </summary>
    Public Shared Function RemovePOSExceptions( _
        Optional ByVal extra As String = "") As Brinofen.BusinessObjects.POSExceptionCollection
        Dim key As String = MakeCacheKey(CacheKeys.POSExceptions, extra)
        SendClearCacheMessageToServerManager(key, False)
        Return Remove(Of Brinofen.BusinessObjects.POSExceptionCollection)(key)
    End Function
    ''' <summary>
    ''' Value-only insert of the POS exception collection under CacheKeys.POSExceptions.
    ''' </summary>
    Public Shared Sub InsertPOSExceptions( _
        ByVal value As Brinofen.BusinessObjects.POSExceptionCollection, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.POSExceptions, extra)
        Insert(Of Brinofen.BusinessObjects.POSExceptionCollection)(key, value)
    End Sub
    Public Shared Sub InsertPOSExceptions( _
        ByVal value As Brinofen.BusinessObjects.POSExceptionCollection, _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.POSExceptions, extra)
        Insert(Of Brinofen.BusinessObjects.POSExceptionCollection)(key, value, dependencies)
    End Sub
    ''' <summary>
    ''' The longest Insert for POS exceptions takes a dependency and both expirations; priority and
    ''' callback for this collection have to go through AddPOSExceptions.
    ''' </summary>
    Public Shared Sub InsertPOSExceptions( _
        ByVal value As Brinofen.BusinessObjects.POSExceptionCollection, _
        ByVal dependencies As System.Web.Caching.CacheDependency, _
        ByVal absoluteExpiration As Date, _
        ByVal slidingExpiration As TimeSpan, _
        Optional ByVal extra As String = "")
        Dim key As String = MakeCacheKey(CacheKeys.POSExceptions, extra)
        ' Forwards the POS key, collection, dependency and expirations to the five-argument form
        ' of Insert.
        Insert(Of Brinofen.BusinessObjects.POSExceptionCollection)(key, value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub

End Class
