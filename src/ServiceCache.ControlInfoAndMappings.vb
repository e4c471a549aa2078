' Gives typed access to a shared cache for control-info dictionaries and several import mapping
' lists, as part of the partial ServiceCache class. Each method builds its key by passing a
' CacheKeys member and an optional extra string to MakeCacheKey. It then forwards to the generic
' Add, [Get], Remove or Insert helper with an explicit type argument, so callers never handle raw
' keys or casts. Every Remove method here passes the key to SendClearCacheMessageToServerManager
' before removing the local entry; the Add and Insert paths send no such message. The Insert
' overloads step from value alone up to dependencies, both expirations, priority and a removal
' callback, and writers and readers must use the same extra string to reach the same entry.
Imports System.Web
Imports System.Web.Caching
Imports Brinofen.BusinessObjects

Partial Public Class ServiceCache

#Region "ControlInfoByTitleTranslations"
    ''' <summary>
    ''' Stores a String-to-Long dictionary under the CacheKeys.ControlInfoByTitleTranslations key.
    ''' This region has only this fully parameterised form, so a caller must supply dependencies,
    ''' both expirations, priority and a removal callback, even where it wants none of them.
    ''' </summary>
    Public Shared Sub InsertControlInfoByTitleTranslations(ByVal value As IDictionary(Of String, Long), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ' The type argument is written out here rather than inferred, so any reader of this key
        ' should name the same IDictionary(Of String, Long) type in its own helper call.
        Insert(Of IDictionary(Of String, Long))(MakeCacheKey(CacheKeys.ControlInfoByTitleTranslations, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
#End Region
#Region "ControlInfoData"
    ''' <summary>
    ''' Takes the full option set like the longest Insert overload, but it is a Function that
    ''' returns the Add helper's result for the built key. That result is typed as the Long-keyed
    ''' ControlInfo dictionary, so the caller can inspect it.
    ''' </summary>
    Public Shared Function AddControlInfoData(ByVal value As IDictionary(Of Long, Brinofen.BusinessObjects.ControlInfo), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As IDictionary(Of Long, Brinofen.BusinessObjects.ControlInfo)
        ' Add and the Insert overloads build their key from the same
        ' MakeCacheKey(CacheKeys.ControlInfoData, extra) call, so for one extra value both paths
        ' address one entry.
        Return Add(Of IDictionary(Of Long, Brinofen.BusinessObjects.ControlInfo))(MakeCacheKey(CacheKeys.ControlInfoData, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function
    ''' <summary>
    ''' Needs only the key inputs. GetControlInfoData() passes "" as extra, so it reads the entry
    ''' written by an Insert overload that was also called without extra. After
    ''' InsertControlInfoData(d, "siteA"), this call and the insert give MakeCacheKey different
    ''' extra values, so use "siteA" on both sides to be sure of reading d back.
    ''' </summary>
    Public Shared Function GetControlInfoData(Optional ByVal extra As String = "") As IDictionary(Of Long, Brinofen.BusinessObjects.ControlInfo)
        ' Get is a Visual Basic keyword, so the bracketed [Get] is needed to call the shared
        ' helper of that name.
        Return [Get](Of IDictionary(Of Long, Brinofen.BusinessObjects.ControlInfo))(MakeCacheKey(CacheKeys.ControlInfoData, extra))
    End Function
    ''' <summary>
    ''' Removal has two steps here: first the key is handed to SendClearCacheMessageToServerManager,
    ''' then the entry is removed through the local Remove helper and its typed result is returned.
    ''' </summary>
    Public Shared Function RemoveControlInfoData(Optional ByVal extra As String = "") As IDictionary(Of Long, Brinofen.BusinessObjects.ControlInfo)
        ' The key is built once into a local, so the message and the local removal receive the
        ' very same string.
        Dim key As String = MakeCacheKey(CacheKeys.ControlInfoData, extra)
        ' Runs unconditionally and before the local Remove, so the message goes out even when
        ' nothing is cached under this key locally. If this call throws, Remove is never reached
        ' and the local entry stays in place.
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
        ' Returns the Remove helper's result typed as the Long-keyed ControlInfo dictionary; the
        ' caller only gets it after the message in the previous step has been sent.
        Return Remove(Of IDictionary(Of Long, Brinofen.BusinessObjects.ControlInfo))(key)
    End Function
    ''' <summary>
    ''' The shortest overload passes just the key and value to the Insert helper, so expiration,
    ''' priority and callback are left to that helper's own handling. Like the other Insert
    ''' overloads, it sends no clear message to the server manager.
    ''' </summary>
    Public Shared Sub InsertControlInfoData(ByVal value As IDictionary(Of Long, Brinofen.BusinessObjects.ControlInfo), Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, Brinofen.BusinessObjects.ControlInfo))(MakeCacheKey(CacheKeys.ControlInfoData, extra), value)
    End Sub
    ''' <summary>
    ''' Adds a CacheDependency. The object is forwarded as given, so what it watches, and when it
    ''' fires, is decided entirely by the caller.
    ''' </summary>
    Public Shared Sub InsertControlInfoData(ByVal value As IDictionary(Of Long, Brinofen.BusinessObjects.ControlInfo), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, Brinofen.BusinessObjects.ControlInfo))(MakeCacheKey(CacheKeys.ControlInfoData, extra), value, dependencies)
    End Sub
    ''' <summary>
    ''' DateTime and TimeSpan are value types, so passing Nothing for them sends DateTime.MinValue
    ''' and TimeSpan.Zero, not a null. A caller wanting no expiration of one kind should pass real
    ''' sentinels such as Cache.NoAbsoluteExpiration or Cache.NoSlidingExpiration.
    ''' </summary>
    Public Shared Sub InsertControlInfoData(ByVal value As IDictionary(Of Long, Brinofen.BusinessObjects.ControlInfo), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, Brinofen.BusinessObjects.ControlInfo))(MakeCacheKey(CacheKeys.ControlInfoData, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub
    ''' <summary>
    ''' Full form: the priority and removal callback are forwarded unchanged, in the same parameter
    ''' order as the seven-argument Insert helper call below, after the dependencies and both
    ''' expirations.
    ''' </summary>
    Public Shared Sub InsertControlInfoData(ByVal value As IDictionary(Of Long, Brinofen.BusinessObjects.ControlInfo), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of Long, Brinofen.BusinessObjects.ControlInfo))(MakeCacheKey(CacheKeys.ControlInfoData, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
#End Region
#Region "ControlInfoUndefined"
    ''' <summary>
    ''' ControlInfoUndefined holds ControlInfo values keyed by String instead of Long, and its key
    ''' is built from a separate CacheKeys member. Code that stores a ControlInfo in both
    ''' dictionaries must update both entries, since nothing here links them.
    ''' </summary>
    Public Shared Function AddControlInfoUndefined(ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.ControlInfo), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.ControlInfo)
        Return Add(Of IDictionary(Of String, Brinofen.BusinessObjects.ControlInfo))(MakeCacheKey(CacheKeys.ControlInfoUndefined, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function
    ''' <summary>
    ''' Reads the String-keyed ControlInfo dictionary under CacheKeys.ControlInfoUndefined. The
    ''' extra value must match the one used on insert, as for ControlInfoData.
    ''' </summary>
    Public Shared Function GetControlInfoUndefined(Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.ControlInfo)
        Return [Get](Of IDictionary(Of String, Brinofen.BusinessObjects.ControlInfo))(MakeCacheKey(CacheKeys.ControlInfoUndefined, extra))
    End Function
    ''' <summary>
    ''' Follows the same broadcast-then-remove order as RemoveControlInfoData, on a key built from
    ''' CacheKeys.ControlInfoUndefined.
    ''' </summary>
    Public Shared Function RemoveControlInfoUndefined(Optional ByVal extra As String = "") As IDictionary(Of String, Brinofen.BusinessObjects.ControlInfo)
        Dim key As String = MakeCacheKey(CacheKeys.ControlInfoUndefined, extra)
        ' The last three arguments are the same constants as in every other Remove method here, so
        ' only the key varies between the messages this file sends.
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
        Return Remove(Of IDictionary(Of String, Brinofen.BusinessObjects.ControlInfo))(key)
    End Function
    ''' <summary>
    ''' Value-only insert for the String-keyed dictionary; no dependency or expiration reaches the
    ''' helper from this overload.
    ''' </summary>
    Public Shared Sub InsertControlInfoUndefined(ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.ControlInfo), Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.ControlInfo))(MakeCacheKey(CacheKeys.ControlInfoUndefined, extra), value)
    End Sub
    Public Shared Sub InsertControlInfoUndefined(ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.ControlInfo), ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.ControlInfo))(MakeCacheKey(CacheKeys.ControlInfoUndefined, extra), value, dependencies)
    End Sub
    ''' <summary>
    ''' A caller that needs expiration but no dependency can pass Nothing for dependencies. The
    ''' expirations, as value types, still need real values.
    ''' </summary>
    Public Shared Sub InsertControlInfoUndefined(ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.ControlInfo), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.ControlInfo))(MakeCacheKey(CacheKeys.ControlInfoUndefined, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub
    ''' <summary>
    ''' Forwards all six cache options plus the key to the Insert helper, in the same order as the
    ''' full ControlInfoData overload.
    ''' </summary>
    Public Shared Sub InsertControlInfoUndefined(ByVal value As IDictionary(Of String, Brinofen.BusinessObjects.ControlInfo), ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of IDictionary(Of String, Brinofen.BusinessObjects.ControlInfo))(MakeCacheKey(CacheKeys.ControlInfoUndefined, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
#End Region


#Region "CustomIDMappedImport ItemMappings"
    ''' <summary>
    ''' The CustomIDMappedImport regions store list types instead of dictionaries, keep the same key
    ''' scheme, and return the Add helper's result typed as the stored list.
    ''' </summary>
    Public Shared Function AddCustomIDMappedImportItemMappings(ByVal value As CustomIDMappedImportMapSourceItemList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As CustomIDMappedImportMapSourceItemList
        Return Add(Of CustomIDMappedImportMapSourceItemList)(MakeCacheKey(CacheKeys.CustomIDMappedImportItemMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function
    ''' <summary>
    ''' Returns the ItemMappings list typed as CustomIDMappedImportMapSourceItemList. The type
    ''' argument must agree with the one used on insert under this key.
    ''' </summary>
    Public Shared Function GetCustomIDMappedImportItemMappings(Optional ByVal extra As String = "") As CustomIDMappedImportMapSourceItemList
        Return [Get](Of CustomIDMappedImportMapSourceItemList)(MakeCacheKey(CacheKeys.CustomIDMappedImportItemMappings, extra))
    End Function
    ''' <summary>
    ''' As with the control-info entries, clearing the item mappings first passes the key to
    ''' SendClearCacheMessageToServerManager, then removes the local entry.
    ''' </summary>
    Public Shared Function RemoveCustomIDMappedImportItemMappings(Optional ByVal extra As String = "") As CustomIDMappedImportMapSourceItemList
        Dim key As String = MakeCacheKey(CacheKeys.CustomIDMappedImportItemMappings, extra)
        ' Placed before Remove, so a failure here leaves the local item mappings cached.
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
        Return Remove(Of CustomIDMappedImportMapSourceItemList)(key)
    End Function
    ''' <summary>
    ''' Value-only insert of the item mapping list under CacheKeys.CustomIDMappedImportItemMappings.
    ''' </summary>
    Public Shared Sub InsertCustomIDMappedImportItemMappings(ByVal value As CustomIDMappedImportMapSourceItemList, Optional ByVal extra As String = "")
        Insert(Of CustomIDMappedImportMapSourceItemList)(MakeCacheKey(CacheKeys.CustomIDMappedImportItemMappings, extra), value)
    End Sub
    ''' <summary>
    ''' Same as the value-only form, plus a caller-owned CacheDependency.
    ''' </summary>
    Public Shared Sub InsertCustomIDMappedImportItemMappings(ByVal value As CustomIDMappedImportMapSourceItemList, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of CustomIDMappedImportMapSourceItemList)(MakeCacheKey(CacheKeys.CustomIDMappedImportItemMappings, extra), value, dependencies)
    End Sub
    ''' <summary>
    ''' Adds absolute and sliding expiration to the item mapping entry; Nothing becomes
    ''' DateTime.MinValue and TimeSpan.Zero here as well.
    ''' </summary>
    Public Shared Sub InsertCustomIDMappedImportItemMappings(ByVal value As CustomIDMappedImportMapSourceItemList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of CustomIDMappedImportMapSourceItemList)(MakeCacheKey(CacheKeys.CustomIDMappedImportItemMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub
    ''' <summary>
    ''' Full form for item mappings, forwarding priority and the removal callback unchanged.
    ''' </summary>
    Public Shared Sub InsertCustomIDMappedImportItemMappings(ByVal value As CustomIDMappedImportMapSourceItemList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        Insert(Of CustomIDMappedImportMapSourceItemList)(MakeCacheKey(CacheKeys.CustomIDMappedImportItemMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
#End Region

#Region "CustomIDMappedImport ItemGroupMappings"
    ''' <summary>
    ''' Item group mappings are kept under their own CacheKeys member, separate from item and
    ''' subgroup mappings. Clearing one of these lists therefore leaves the others in place.
    ''' </summary>
    Public Shared Function AddCustomIDMappedImportItemGroupMappings(ByVal value As CustomIDMappedImportMapSourceItemGroupList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As CustomIDMappedImportMapSourceItemGroupList
        Return Add(Of CustomIDMappedImportMapSourceItemGroupList)(MakeCacheKey(CacheKeys.CustomIDMappedImportItemGroupMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function
    ''' <summary>
    ''' Typed read of the item group mapping list for the given extra value.
    ''' </summary>
    Public Shared Function GetCustomIDMappedImportItemGroupMappings(Optional ByVal extra As String = "") As CustomIDMappedImportMapSourceItemGroupList
        Return [Get](Of CustomIDMappedImportMapSourceItemGroupList)(MakeCacheKey(CacheKeys.CustomIDMappedImportItemGroupMappings, extra))
    End Function
    ''' <summary>
    ''' Broadcast-then-remove for the item group mappings key; the message is sent before the local
    ''' Remove.
    ''' </summary>
    Public Shared Function RemoveCustomIDMappedImportItemGroupMappings(Optional ByVal extra As String = "") As CustomIDMappedImportMapSourceItemGroupList
        Dim key As String = MakeCacheKey(CacheKeys.CustomIDMappedImportItemGroupMappings, extra)
        ' Sends the message even if no item group list is cached locally.
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
        Return Remove(Of CustomIDMappedImportMapSourceItemGroupList)(key)
    End Function
    ''' <summary>
    ''' Value-only insert of the item group mapping list.
    ''' </summary>
    Public Shared Sub InsertCustomIDMappedImportItemGroupMappings(ByVal value As CustomIDMappedImportMapSourceItemGroupList, Optional ByVal extra As String = "")
        Insert(Of CustomIDMappedImportMapSourceItemGroupList)(MakeCacheKey(CacheKeys.CustomIDMappedImportItemGroupMappings, extra), value)
    End Sub
    Public Shared Sub InsertCustomIDMappedImportItemGroupMappings(ByVal value As CustomIDMappedImportMapSourceItemGroupList, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of CustomIDMappedImportMapSourceItemGroupList)(MakeCacheKey(CacheKeys.CustomIDMappedImportItemGroupMappings, extra), value, dependencies)
    End Sub
    Public Shared Sub InsertCustomIDMappedImportItemGroupMappings(ByVal value As CustomIDMappedImportMapSourceItemGroupList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        ' Passes dependencies and both expirations; the priority and callback are left to the
        ' helper.
        Insert(Of CustomIDMappedImportMapSourceItemGroupList)(MakeCacheKey(CacheKeys.CustomIDMappedImportItemGroupMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub
    Public Shared Sub InsertCustomIDMappedImportItemGroupMappings(ByVal value As CustomIDMappedImportMapSourceItemGroupList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ' Full seven-argument insert for item group mappings.
        Insert(Of CustomIDMappedImportMapSourceItemGroupList)(MakeCacheKey(CacheKeys.CustomIDMappedImportItemGroupMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
#End Region

#Region "CustomIDMappedImport ItemSubGroupMappings"
    ''' <summary>
    ''' Subgroup mappings use the same Add shape with CustomIDMappedImportMapSourceItemSubGroupList
    ''' as both the value type and the return type.
    ''' </summary>
    Public Shared Function AddCustomIDMappedImportItemSubGroupMappings(ByVal value As CustomIDMappedImportMapSourceItemSubGroupList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As CustomIDMappedImportMapSourceItemSubGroupList
        Return Add(Of CustomIDMappedImportMapSourceItemSubGroupList)(MakeCacheKey(CacheKeys.CustomIDMappedImportItemSubGroupMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function
    ''' <summary>
    ''' Typed read under CacheKeys.CustomIDMappedImportItemSubGroupMappings.
    ''' </summary>
    Public Shared Function GetCustomIDMappedImportItemSubGroupMappings(Optional ByVal extra As String = "") As CustomIDMappedImportMapSourceItemSubGroupList
        Return [Get](Of CustomIDMappedImportMapSourceItemSubGroupList)(MakeCacheKey(CacheKeys.CustomIDMappedImportItemSubGroupMappings, extra))
    End Function
    ''' <summary>
    ''' Sends the clear message, then removes the local subgroup list and returns the typed result.
    ''' </summary>
    Public Shared Function RemoveCustomIDMappedImportItemSubGroupMappings(Optional ByVal extra As String = "") As CustomIDMappedImportMapSourceItemSubGroupList
        Dim key As String = MakeCacheKey(CacheKeys.CustomIDMappedImportItemSubGroupMappings, extra)
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
        Return Remove(Of CustomIDMappedImportMapSourceItemSubGroupList)(key)
    End Function
    Public Shared Sub InsertCustomIDMappedImportItemSubGroupMappings(ByVal value As CustomIDMappedImportMapSourceItemSubGroupList, Optional ByVal extra As String = "")
        ' Value-only insert of the subgroup mapping list.
        Insert(Of CustomIDMappedImportMapSourceItemSubGroupList)(MakeCacheKey(CacheKeys.CustomIDMappedImportItemSubGroupMappings, extra), value)
    End Sub
    Public Shared Sub InsertCustomIDMappedImportItemSubGroupMappings(ByVal value As CustomIDMappedImportMapSourceItemSubGroupList, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of CustomIDMappedImportMapSourceItemSubGroupList)(MakeCacheKey(CacheKeys.CustomIDMappedImportItemSubGroupMappings, extra), value, dependencies)
    End Sub
    Public Shared Sub InsertCustomIDMappedImportItemSubGroupMappings(ByVal value As CustomIDMappedImportMapSourceItemSubGroupList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of CustomIDMappedImportMapSourceItemSubGroupList)(MakeCacheKey(CacheKeys.CustomIDMappedImportItemSubGroupMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub
    Public Shared Sub InsertCustomIDMappedImportItemSubGroupMappings(ByVal value As CustomIDMappedImportMapSourceItemSubGroupList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ' Full-option insert for subgroup mappings.
        Insert(Of CustomIDMappedImportMapSourceItemSubGroupList)(MakeCacheKey(CacheKeys.CustomIDMappedImportItemSubGroupMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
#End Region
#Region "CustomIDMappedImportSalesItemMappings"
    ''' <summary>
    ''' The sales-item regions repeat the item, group and category pattern with their own list types
    ''' and their own CacheKeys members.
    ''' </summary>
    Public Shared Function AddCustomIDMappedImportSalesItemMappings(ByVal value As CustomIDMappedImportMapSourceSalesItemList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As CustomIDMappedImportMapSourceSalesItemList
        Return Add(Of CustomIDMappedImportMapSourceSalesItemList)(MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function
    ''' <summary>
    ''' Typed read of the sales item mapping list.
    ''' </summary>
    Public Shared Function GetCustomIDMappedImportSalesItemMappings(Optional ByVal extra As String = "") As CustomIDMappedImportMapSourceSalesItemList
        Return [Get](Of CustomIDMappedImportMapSourceSalesItemList)(MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemMappings, extra))
    End Function
    ''' <summary>
    ''' Same order as the other Remove methods: message first, then local removal, so a throwing
    ''' message call keeps the entry.
    ''' </summary>
    Public Shared Function RemoveCustomIDMappedImportSalesItemMappings(Optional ByVal extra As String = "") As CustomIDMappedImportMapSourceSalesItemList
        Dim key As String = MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemMappings, extra)
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
        Return Remove(Of CustomIDMappedImportMapSourceSalesItemList)(key)
    End Function
    Public Shared Sub InsertCustomIDMappedImportSalesItemMappings(ByVal value As CustomIDMappedImportMapSourceSalesItemList, Optional ByVal extra As String = "")
        ' Value-only insert of the sales item mapping list.
        Insert(Of CustomIDMappedImportMapSourceSalesItemList)(MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemMappings, extra), value)
    End Sub
    Public Shared Sub InsertCustomIDMappedImportSalesItemMappings(ByVal value As CustomIDMappedImportMapSourceSalesItemList, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of CustomIDMappedImportMapSourceSalesItemList)(MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemMappings, extra), value, dependencies)
    End Sub
    Public Shared Sub InsertCustomIDMappedImportSalesItemMappings(ByVal value As CustomIDMappedImportMapSourceSalesItemList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of CustomIDMappedImportMapSourceSalesItemList)(MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub
    Public Shared Sub InsertCustomIDMappedImportSalesItemMappings(ByVal value As CustomIDMappedImportMapSourceSalesItemList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ' Full-option insert for sales item mappings.
        Insert(Of CustomIDMappedImportMapSourceSalesItemList)(MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
#End Region

#Region "CustomIDMappedImportSalesItemGroupMappings"
    ''' <summary>
    ''' Add for sales item group mappings returns the helper's result typed as
    ''' CustomIDMappedImportMapSourceSalesItemGroupList.
    ''' </summary>
    Public Shared Function AddCustomIDMappedImportSalesItemGroupMappings(ByVal value As CustomIDMappedImportMapSourceSalesItemGroupList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As CustomIDMappedImportMapSourceSalesItemGroupList
        Return Add(Of CustomIDMappedImportMapSourceSalesItemGroupList)(MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemGroupMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function
    ''' <summary>
    ''' The extra value must match the one used on insert to read the same sales item group list.
    ''' </summary>
    Public Shared Function GetCustomIDMappedImportSalesItemGroupMappings(Optional ByVal extra As String = "") As CustomIDMappedImportMapSourceSalesItemGroupList
        Return [Get](Of CustomIDMappedImportMapSourceSalesItemGroupList)(MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemGroupMappings, extra))
    End Function
    ''' <summary>
    ''' Broadcast-then-remove for the sales item group key.
    ''' </summary>
    Public Shared Function RemoveCustomIDMappedImportSalesItemGroupMappings(Optional ByVal extra As String = "") As CustomIDMappedImportMapSourceSalesItemGroupList
        Dim key As String = MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemGroupMappings, extra)
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
        Return Remove(Of CustomIDMappedImportMapSourceSalesItemGroupList)(key)
    End Function
    Public Shared Sub InsertCustomIDMappedImportSalesItemGroupMappings(ByVal value As CustomIDMappedImportMapSourceSalesItemGroupList, Optional ByVal extra As String = "")
        ' Value-only insert of the sales item group list.
        Insert(Of CustomIDMappedImportMapSourceSalesItemGroupList)(MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemGroupMappings, extra), value)
    End Sub
    Public Shared Sub InsertCustomIDMappedImportSalesItemGroupMappings(ByVal value As CustomIDMappedImportMapSourceSalesItemGroupList, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of CustomIDMappedImportMapSourceSalesItemGroupList)(MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemGroupMappings, extra), value, dependencies)
    End Sub
    Public Shared Sub InsertCustomIDMappedImportSalesItemGroupMappings(ByVal value As CustomIDMappedImportMapSourceSalesItemGroupList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of CustomIDMappedImportMapSourceSalesItemGroupList)(MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemGroupMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub
    Public Shared Sub InsertCustomIDMappedImportSalesItemGroupMappings(ByVal value As CustomIDMappedImportMapSourceSalesItemGroupList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ' Full-option insert for sales item group mappings.
        Insert(Of CustomIDMappedImportMapSourceSalesItemGroupList)(MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemGroupMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
#End Region

#Region "CustomIDMappedImportSalesItemDepartmentMappings"
    ''' <summary>
    ''' Department mappings for sales items, stored under
    ''' CacheKeys.CustomIDMappedImportSalesItemDepartmentMappings.
    ''' </summary>
    Public Shared Function AddCustomIDMappedImportSalesItemDepartmentMappings(ByVal value As CustomIDMappedImportMapSourceSalesItemDepartmentList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As CustomIDMappedImportMapSourceSalesItemDepartmentList
        Return Add(Of CustomIDMappedImportMapSourceSalesItemDepartmentList)(MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemDepartmentMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function
    ''' <summary>
    ''' Typed read of the department mapping list.
    ''' </summary>
    Public Shared Function GetCustomIDMappedImportSalesItemDepartmentMappings(Optional ByVal extra As String = "") As CustomIDMappedImportMapSourceSalesItemDepartmentList
        Return [Get](Of CustomIDMappedImportMapSourceSalesItemDepartmentList)(MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemDepartmentMappings, extra))
    End Function
    ''' <summary>
    ''' Sends the clear message for the department key before removing the local entry.
    ''' </summary>
    Public Shared Function RemoveCustomIDMappedImportSalesItemDepartmentMappings(Optional ByVal extra As String = "") As CustomIDMappedImportMapSourceSalesItemDepartmentList
        Dim key As String = MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemDepartmentMappings, extra)
        SendClearCacheMessageToServerManager(key, False, Nothing, Nothing)
        Return Remove(Of CustomIDMappedImportMapSourceSalesItemDepartmentList)(key)
    End Function
    Public Shared Sub InsertCustomIDMappedImportSalesItemDepartmentMappings(ByVal value As CustomIDMappedImportMapSourceSalesItemDepartmentList, Optional ByVal extra As String = "")
        ' Value-only insert of the department mapping list.
        Insert(Of CustomIDMappedImportMapSourceSalesItemDepartmentList)(MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemDepartmentMappings, extra), value)
    End Sub
    Public Shared Sub InsertCustomIDMappedImportSalesItemDepartmentMappings(ByVal value As CustomIDMappedImportMapSourceSalesItemDepartmentList, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")
        Insert(Of CustomIDMappedImportMapSourceSalesItemDepartmentList)(MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemDepartmentMappings, extra), value, dependencies)
    End Sub
    Public Shared Sub InsertCustomIDMappedImportSalesItemDepartmentMappings(ByVal value As CustomIDMappedImportMapSourceSalesItemDepartmentList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")
        Insert(Of CustomIDMappedImportMapSourceSalesItemDepartmentList)(MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemDepartmentMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration)
    End Sub
    Public Shared Sub InsertCustomIDMappedImportSalesItemDepartmentMappings(ByVal value As CustomIDMappedImportMapSourceSalesItemDepartmentList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")
        ' Full-option insert for department mappings.
        Insert(Of CustomIDMappedImportMapSourceSalesItemDepartmentList)(MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemDepartmentMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Sub
#End Region

#Region "CustomIDMappedImportSalesItemCategoryMappings"
    ''' <summary>
    ''' This region has only the Add form for sales item category mappings, taking the full option
    ''' set and returning the helper's result typed as
    ''' CustomIDMappedImportMapSourceSalesItemCategoryList.
    ''' </summary>
    Public Shared Function AddCustomIDMappedImportSalesItemCategoryMappings(ByVal value As CustomIDMappedImportMapSourceSalesItemCategoryList, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, ByVal onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "") As CustomIDMappedImportMapSourceSalesItemCategoryList
        ' The key comes from CacheKeys.CustomIDMappedImportSalesItemCategoryMappings and extra, so
        ' any reader of these category mappings must build its key from the same two inputs.
        Return Add(Of CustomIDMappedImportMapSourceSalesItemCategoryList)(MakeCacheKey(CacheKeys.CustomIDMappedImportSalesItemCategoryMappings, extra), value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)
    End Function

#End Region
End Class
