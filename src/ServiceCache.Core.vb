' Keeps shared objects in the ASP.NET HttpRuntime cache under string keys built from the CacheKeys
' enum plus an optional extra suffix, and coordinates invalidation across processes through a
' message queue. Typed wrappers for MxDay, WebChatSettings and WalkMeSettings build the key with
' MakeCacheKey and delegate to private generic Add, Get, Insert and Remove methods over the Cache
' property. The Remove*Specific methods and ClearAll(True) post a Clear control message.
' ClearCache and ClearCacheSpecific remove entries locally, skipping keys in _stickyCacheKeys and
' routing specific keys to the owning service's clear routine.
Imports Brinofen.Data
Imports Brinofen.Core.Services
Imports Brinofen.Core.Services.Interfaces
Imports Brinofen.Core.Services.Models.CacheProvider
Imports System.Configuration
Imports RENVATEC.Utilities.MxLogger

Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Loyalty
Imports Brinofen.BusinessObjects.Claiming
Imports Brinofen.BusinessObjects.Forecasts
Imports Brinofen.Core.BusinessObjects
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Contracts.Ordering
Imports BusObj = Brinofen.BusinessObjects
Imports CoreBO = Brinofen.Core.BusinessObjects
Imports Brinofen.Forecasting.Services.Interfaces.Models
Imports System.Web.Caching
Imports Brinofen.MessageQueuing.Queues
Imports System.Web
Imports Brinofen.MessageQueuing.Messages
Imports System.Messaging
Imports Brinofen.Services.BaseSystem.Queues
Imports Brinofen.Services.Projections

Partial Public Class ServiceCache

#Region "MxDay"

    ''' <summary>
    ''' Overwrites any entry already stored under the MxDay key for this suffix; the longer overload
    ''' also sets priority and a removal callback.
    ''' </summary>
    Public Shared Sub InsertMxDay(ByVal value As MxDay, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")

        Dim cacheKey As String = MakeCacheKey(CacheKeys.MxDay, extra)
        Insert(Of MxDay)(cacheKey, value, dependencies, absoluteExpiration, slidingExpiration)

    End Sub


    Public Shared Sub InsertMxDay(ByVal value As MxDay, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")

        Dim cacheKey As String = MakeCacheKey(CacheKeys.MxDay, extra)
        Insert(Of MxDay)(cacheKey, value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Sub

#End Region

    ''------------------------------------WebChat--------------------------
#Region "WebChat"

    ''' <summary>
    ''' Adds a WebChatSettings object to the cache.
    ''' </summary>
    Public Shared Function AddWebChatSettings(ByVal value As WebChatSettings, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional extra As String = "") As WebChatSettings

        Dim cacheKey As String = MakeCacheKey(CacheKeys.WebChatSettings, extra)

        ' Unlike Insert, Cache.Add leaves an existing entry in place and returns it. When the key
        ' was free the value is stored and Nothing is returned, so a non-Nothing result means the
        ' passed value was not cached.
        Return Add(Of WebChatSettings)(cacheKey, value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Function


    ''' <summary>
    ''' Returns Nothing on a miss or after expiry. extra must match the suffix used when storing: ""
    ''' and "x" give different keys ("C:114#" vs "C:114#x").
    ''' </summary>
    Public Shared Function GetWebChatSettings(Optional extra As String = "") As WebChatSettings

        Dim cacheKey As String = MakeCacheKey(CacheKeys.WebChatSettings, extra)

        Return [Get](Of WebChatSettings)(cacheKey)

    End Function


    ''' <summary>
    ''' Returns the removed settings, or Nothing when no entry existed under this key.
    ''' </summary>
    Public Shared Function RemoveWebChatSettings(Optional extra As String = "") As WebChatSettings

        Dim cacheKey As String = MakeCacheKey(CacheKeys.WebChatSettings, extra)

        Return Remove(Of WebChatSettings)(cacheKey)

    End Function


    ''' <summary>
    ''' No dependency or expiration is set here, so the entry stays until it is removed, replaced or
    ''' evicted by the cache.
    ''' </summary>
    Public Shared Sub InsertWebChatSettings(ByVal value As WebChatSettings, Optional extra As String = "")

        Dim cacheKey As String = MakeCacheKey(CacheKeys.WebChatSettings, extra)

        Insert(Of WebChatSettings)(cacheKey, value)

    End Sub

    Public Shared Sub InsertWebChatSettings(ByVal value As WebChatSettings, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")

        Dim cacheKey As String = MakeCacheKey(CacheKeys.WebChatSettings, extra)
        Insert(Of WebChatSettings)(cacheKey, value, dependencies)

    End Sub

    ''' <summary>
    ''' Both expirations go straight to Cache.Insert, which accepts only one at a time; the other
    ''' must be Cache.NoAbsoluteExpiration or Cache.NoSlidingExpiration.
    ''' </summary>
    Public Shared Sub InsertWebChatSettings(ByVal value As WebChatSettings, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")

        Dim cacheKey As String = MakeCacheKey(CacheKeys.WebChatSettings, extra)
        Insert(Of WebChatSettings)(cacheKey, value, dependencies, absoluteExpiration, slidingExpiration)

    End Sub


    Public Shared Sub InsertWebChatSettings(ByVal value As WebChatSettings, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")

        Dim cacheKey As String = MakeCacheKey(CacheKeys.WebChatSettings, extra)
        Insert(Of WebChatSettings)(cacheKey, value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Sub

#End Region

#Region "WalkMe"

    ''' <summary>
    ''' Adds a WalkMeSettings object to the cache.
    ''' </summary>
    Public Shared Function AddWalkMeSettings(ByVal value As WalkMeSettings, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional extra As String = "") As WalkMeSettings

        Dim cacheKey As String = MakeCacheKey(CacheKeys.WalkMeSettings, extra)

        Return Add(Of WalkMeSettings)(cacheKey, value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Function


    ''' <summary>
    ''' Same keying as the WebChat wrappers but on WalkMeSettings (115), e.g. "C:115#" for the
    ''' default suffix.
    ''' </summary>
    Public Shared Function GetWalkMeSettings(Optional extra As String = "") As WalkMeSettings

        Dim cacheKey As String = MakeCacheKey(CacheKeys.WalkMeSettings, extra)

        Return [Get](Of WalkMeSettings)(cacheKey)

    End Function


    Public Shared Function RemoveWalkMeSettings(Optional extra As String = "") As WalkMeSettings

        Dim cacheKey As String = MakeCacheKey(CacheKeys.WalkMeSettings, extra)

        Return Remove(Of WalkMeSettings)(cacheKey)

    End Function


    ''' <summary>
    ''' Stores with no dependency or expiration, replacing any existing entry for the key.
    ''' </summary>
    Public Shared Sub InserWalkMeSettings(ByVal value As WalkMeSettings, Optional extra As String = "")

        Dim cacheKey As String = MakeCacheKey(CacheKeys.WalkMeSettings, extra)

        Insert(Of WalkMeSettings)(cacheKey, value)

    End Sub

    Public Shared Sub InsertWalkMeSettings(ByVal value As WalkMeSettings, ByVal dependencies As CacheDependency, Optional ByVal extra As String = "")

        Dim cacheKey As String = MakeCacheKey(CacheKeys.WalkMeSettings, extra)
        Insert(Of WalkMeSettings)(cacheKey, value, dependencies)

    End Sub

    Public Shared Sub InsertWalkMeSettings(ByVal value As WalkMeSettings, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, Optional ByVal extra As String = "")

        Dim cacheKey As String = MakeCacheKey(CacheKeys.WalkMeSettings, extra)
        Insert(Of WalkMeSettings)(cacheKey, value, dependencies, absoluteExpiration, slidingExpiration)

    End Sub


    Public Shared Sub InsertWalkMeSettings(ByVal value As WalkMeSettings, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback, Optional ByVal extra As String = "")

        Dim cacheKey As String = MakeCacheKey(CacheKeys.WalkMeSettings, extra)
        Insert(Of WalkMeSettings)(cacheKey, value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Sub

#End Region


#Region " Private Members "

    ''' <summary>
    ''' Every cache access goes through this property, so the HttpRuntime instance exists before
    ''' HttpRuntime.Cache is read.
    ''' </summary>
    Private Shared ReadOnly Property Cache() As System.Web.Caching.Cache
        Get
            EnsureHttpRuntime()
            Return HttpRuntime.Cache
        End Get
    End Property

    ''' <summary>
    ''' Double-checked locking. The outer test skips the lock once _httpRuntime is set. The inner
    ''' test under _lock stops two threads that both saw Nothing from each creating an instance.
    ''' </summary>
    Private Shared Sub EnsureHttpRuntime()
        If _httpRuntime Is Nothing Then
            SyncLock _lock
                If _httpRuntime Is Nothing Then
                    _httpRuntime = New System.Web.HttpRuntime()
                End If
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' Builds "C:&lt;enum value&gt;#&lt;extra&gt;", e.g. MxDay (113) with extra "42" gives
    ''' "C:113#42". The '#' ends the number, so a prefix such as "C:11#" cannot match keys for value
    ''' 113 when RemoveMulti scans by prefix.
    ''' </summary>
    Private Shared Function MakeCacheKey(ByVal key As CacheKeys, ByVal extra As String) As String

        Return String.Format("C:{0}#{1}", CType(key, Integer), extra)

    End Function

    ''' <summary>
    ''' Posts a Clear control message at highest priority. With no specificKey the message carries
    ''' key and multiKey; otherwise it carries key and specificKey, which ClearCacheSpecific uses to
    ''' pick the owning service. A null or empty key is labelled "Entire cache".
    ''' </summary>
    Private Shared Sub SendClearCacheMessageToServerManager(ByVal key As String, Optional ByVal multiKey As Boolean = False, Optional ByVal specificKey As String = Nothing, Optional ByVal queueType As MxQueueType = MxQueueType.Local)

        Dim cacheControlQueue As New MxMessageQueue(Of mxPolledData_Message)(queueType, 1)
        Dim message As mxPolledData_Control_Message

        If (specificKey Is Nothing) Then
            message = New mxPolledData_Control_Message(mxPolledData_Control_Message.ControlAction.Clear, key, multiKey)
        Else
            message = New mxPolledData_Control_Message(mxPolledData_Control_Message.ControlAction.Clear, key, specificKey)
        End If

        cacheControlQueue.Send(message, MessagePriority.Highest, $"Control: {mxPolledData_Control_Message.ControlAction.Clear} - {If(String.IsNullOrEmpty(key), "Entire cache", key)}")

    End Sub


#Region " Generics "

    ''' <summary>
    ''' Returns the item already cached under key if there was one, in which case the new value is
    ''' ignored; otherwise returns Nothing.
    ''' </summary>
    Private Shared Function Add(Of T)(ByVal key As String, ByVal value As T, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback) As T

        Return CType(Cache.Add(key, value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback), T)

    End Function

    ''' <summary>
    ''' A miss yields Nothing; CType throws InvalidCastException if the entry holds an incompatible
    ''' type.
    ''' </summary>
    Private Shared Function [Get](Of T)(ByVal key As String) As T

        Return CType(Cache.Get(key), T)

    End Function

    ''' <summary>
    ''' Cache.Insert replaces an existing entry under the same key, unlike Add.
    ''' </summary>
    Private Shared Sub Insert(Of T)(ByVal key As String, ByVal value As T)

        Cache.Insert(key, value)

    End Sub

    Private Shared Sub Insert(Of T)(ByVal key As String, ByVal value As T, ByVal dependencies As CacheDependency)

        Cache.Insert(key, value, dependencies)

    End Sub

    Private Shared Sub Insert(Of T)(ByVal key As String, ByVal value As T, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan)

        Cache.Insert(key, value, dependencies, absoluteExpiration, slidingExpiration)

    End Sub

    Private Shared Sub Insert(Of T)(ByVal key As String, ByVal value As T, ByVal dependencies As CacheDependency, ByVal absoluteExpiration As DateTime, ByVal slidingExpiration As TimeSpan, ByVal priority As CacheItemPriority, onRemoveCallback As CacheItemRemovedCallback)

        Cache.Insert(key, value, dependencies, absoluteExpiration, slidingExpiration, priority, onRemoveCallback)

    End Sub

    Private Shared Function Remove(Of T)(ByVal key As String) As T

        Return CType(Cache.Remove(key), T)

    End Function

    ''' <summary>
    ''' Prefix removal that collects the matching keys first and removes them afterwards, so the
    ''' cache is not changed while it is being enumerated. With the prefix "C:113#" this drops every
    ''' MxDay entry regardless of its extra suffix.
    ''' </summary>
    Private Shared Sub RemoveMulti(ByVal key As String)

        Dim enumerator As IDictionaryEnumerator = Cache.GetEnumerator()

        Dim keysToRemove As New List(Of String)

        While enumerator.MoveNext
            If CType(enumerator.Key, String).StartsWith(key) = True Then
                keysToRemove.Add(CType(enumerator.Key, String))
            End If
        End While

        For Each k As String In keysToRemove
            Cache.Remove(k)
        Next

    End Sub

#End Region

#End Region


#Region " Internal Members "

    ''' <summary>
    ''' Removes every entry whose key is not in _stickyCacheKeys. With addToQueue True it also posts
    ''' a Clear message with a null key, which ClearCache treats as clear-all. ClearCache and
    ''' ClearCacheSpecific pass False, so their clear-all path posts nothing.
    ''' </summary>
    Public Shared Sub ClearAll(ByVal addToQueue As Boolean)

        Dim enumerator As IDictionaryEnumerator = Cache.GetEnumerator()

        While enumerator.MoveNext
            Dim cacheKey As String = enumerator.Key.ToString
            If Not _stickyCacheKeys.Contains(cacheKey) Then
                Cache.Remove(cacheKey)
            End If
        End While

        If (addToQueue = True) Then
            SendClearCacheMessageToServerManager(Nothing, False)
        End If
    End Sub

    ''' <summary>
    ''' multiKey True treats cacheKey as a prefix and removes through RemoveMulti; False removes
    ''' that exact key only.
    ''' </summary>
    Friend Shared Sub ClearCache(ByVal cacheKey As String, ByVal multiKey As Boolean)
        ' clear all if null
        If String.IsNullOrEmpty(cacheKey) Then
            ClearAll(False)
            Return
        End If

        If Not _stickyCacheKeys.Contains(cacheKey) Then
            RemoveKey(cacheKey, multiKey)
        End If
    End Sub

    ''' <summary>
    ''' Deletes all keys through the cache provider REST client, but only when the client reports
    ''' the cache available. Any failure is logged under LogCategory.ClearCache and not rethrown.
    ''' </summary>
    Public Shared Sub ClearAllRedisCache()
        Try
            Dim cacheProviderClient As New CacheProviderRestClient
            If cacheProviderClient.IsCacheAvailable() Then
                cacheProviderClient.DeleteAllKeys()
            End If

        Catch ex As Exception
            LogError(LogCategory.ClearCache, $"Failed to Delete Redis Cache: {ex.Message}")
        End Try
    End Sub

    Private Shared Sub RemoveKey(ByVal cacheKey As String, ByVal multikey As Boolean)

        If Not multikey Then
            Cache.Remove(cacheKey)
        Else
            RemoveMulti(cacheKey)
        End If

    End Sub

    ''' <summary>
    ''' The message key is all forecasting keys joined with '|'. ClearCacheSpecific recognises
    ''' exactly this joined string and passes entityId to ForecastingCacheService.RemoveCaches.
    ''' </summary>
    Public Shared Sub RemoveForecastingCacheSpecific(ByVal entityId As Long)
        SendClearCacheMessageToServerManager(String.Join("|", _allForecastingKeys), False, entityId.ToString())
    End Sub

    ''' <summary>
    ''' Only enqueues a message whose key is the base key with an empty suffix, here "C:89#". The
    ''' matching case in ClearCacheSpecific converts the id back to a Long.
    ''' </summary>
    Public Shared Sub RemoveEntitySalesItemsSpecific(ByVal salesItemId As Long)
        SendClearCacheMessageToServerManager(MakeCacheKey(CacheKeys.EntitySalesItems, ""), False, salesItemId.ToString())
    End Sub

    Public Shared Sub RemoveTranslationsByCodeSpecific(ByVal pollCodeId As Long)
        SendClearCacheMessageToServerManager(MakeCacheKey(CacheKeys.TranslationsByCode, ""), False, pollCodeId.ToString())
    End Sub

    Public Shared Sub RemoveTranslationsByTitleSpecific(ByVal pollCode As String)
        SendClearCacheMessageToServerManager(MakeCacheKey(CacheKeys.TranslationsByTitle, ""), False, pollCode)
    End Sub

    ''' <summary>
    ''' Unlike the other senders, this one clears the local entry at once before posting the
    ''' message.
    ''' </summary>
    Public Shared Sub RemoveEntityDailyStockBalanceSpecific(ByVal entityId As Long)
        EntityDailyStockBalanceService.ClearEntityDailyStockBalanceCacheSpecific(entityId)
        SendClearCacheMessageToServerManager(MakeCacheKey(CacheKeys.EntityDailyStockBalanceCache, ""), False, CStr(entityId))
    End Sub

    ''' <summary>
    ''' Maps a base key plus specificKey to the owning service's targeted clear. CLng throws for a
    ''' non-numeric specificKey in every case except TranslationsByTitle, which passes the string
    ''' through. A key that matches no case is ignored.
    ''' </summary>
    Friend Shared Sub ClearCacheSpecific(ByVal cacheKey As String, ByVal specificKey As String)
        ' Clear all if null
        If String.IsNullOrEmpty(cacheKey) Then
            ClearAll(False)
            Return
        End If

        If Not _stickyCacheKeys.Contains(cacheKey) Then
            ' Rebuilt on each call so that it equals the string RemoveForecastingCacheSpecific
            ' sends, as long as _allForecastingKeys keeps the same order.
            Dim allForecastingCacheKeysJoined As String = String.Join("|", _allForecastingKeys)

            Select Case cacheKey
                Case MakeCacheKey(CacheKeys.EntitySalesItems, "")
                    EntitySalesItemService.ClearEntitySalesItemCacheSpecific(CLng(specificKey))
                Case MakeCacheKey(CacheKeys.TranslationsByCode, "")
                    PolledDataTranslationService.ClearTranslationsByCodeCacheSpecific(CLng(specificKey))
                Case MakeCacheKey(CacheKeys.TranslationsByTitle, "")
                    PolledDataTranslationService.ClearTranslationsByTitleCacheSpecific(specificKey)
                ' Visual Basic cases do not fall through, so each case clears only its own
                ' entries.
                Case MakeCacheKey(CacheKeys.EntityDailyStockBalanceCache, "")
                    EntityDailyStockBalanceService.ClearEntityDailyStockBalanceCacheSpecific(CLng(specificKey))
                Case allForecastingCacheKeysJoined
                    Projections.ForecastingCacheService.RemoveCaches(CLng(specificKey))
            End Select
        End If

    End Sub

#End Region

    ''' <summary>
    ''' The numeric values become part of every cache key and of the keys carried in queue messages.
    ''' Changing an existing value leaves stored entries unreachable under the new key and stops
    ''' matching with processes that still use the old number, so new members need new values.
    ''' </summary>
    Friend Enum CacheKeys As Integer
        FiscalYears = 0
        ResourceDictionary = 1
        Localisation = 2
        Customisation = 3
        DatabaseName = 4
        TimeZones = 5
        Currencies = 6
        UnitsOfMeasure = 7
        CashupSettings = 8
        EntityCulture = 9
        BankAccounts = 10
        ReferenceData = 11
        ListData = 12
        EntityProjection = 13
        IntegralAuthorizations = 14
        MpcHeader = 15
        MpcFooter = 16
        MpcRows = 17
        FulfillmentSetting = 18
        FulfillOrderStateEngine = 19
        FulfillOrderDetailStateEngine = 20
        FulfillmentOrderLegendTable = 21
        FulfillmentOrderDetailLegendTable = 22
        ProductionSetting = 23
        ProductionStateEngine = 24
        ProductionOrderLegendTable = 25
        MenuStyles = 26
        EntityZones = 27
        Entity = 28
        FeeSetting = 29
        EntityFeeList = 30
        FeeApplyObjectControlInfo = 31
        AccountsLink = 32
        ImportJobTypeMappings = 33
        ImportEmployeeMappings = 34
        ImportEntityMappings = 35
        UnitOfMeasureConversions = 36
        PollPosConfigurations = 37
        PollPosSettings = 38
        Dashboards = 39
        EntitySalesInfo = 40
        ConfigurationSettings = 41
        PeriodsByDate = 42
        PeriodDetailByDate = 43
        TaxCodesByEntity = 44
        UndefinedItems = 45
        EntityAndStatus = 46
        SalesItemPollingInfo = 47
        POSCustomFunctions = 48
        SystemDefaultCulture = 49
        ControlInfoByTitleTranslations = 50
        ControlInfoData = 51
        ControlInfoUndefined = 52
        CustomIDMappedImportItemMappings = 53
        CustomIDMappedImportItemGroupMappings = 54
        CustomIDMappedImportItemSubGroupMappings = 55
        CustomIDMappedImportSalesItemMappings = 56
        CustomIDMappedImportSalesItemGroupMappings = 57
        CustomIDMappedImportSalesItemDepartmentMappings = 58
        CustomIDMappedImportSalesItemCategoryMappings = 59
        SalesProjectionsPerDay = 60
        SalesProjectionsPer15Min = 61
        SalesProjectionsPerDateRange = 62
        TransactionSalesItemProductMix = 63
        TransactionSalesItemProductMixList = 64
        MessageQueueInformation = 65
        Ruleset = 66
        POSExceptions = 67
        EntityLocation = 68
        NewItemInTravelPath = 69
        IPOSProduct = 70
        PriceTemplate = 71
        PriceTemplateOrderChannel = 72
        PayCycles = 73
        BomCache = 74
        EntityRecipeZones = 75
        RecipeCache = 76
        ComboCache = 77
        InventoryMovementItemCache = 78
        ControlInfoKpis = 79
        CashDepositFinancialKpis = 80
        ForecastingAdjustmentInfo = 81
        TransactionCashDepositList = 82
        FloatCountList = 83
        StoreForecast = 84
        BankingSettings = 85
        FloatCountSettings = 86
        XsltTransformer = 87
        ModifierRules = 88
        EntitySalesItems = 89
        TranslationsByTitle = 90
        TranslationsByCode = 91
        PeriodClose = 92
        EntityDailyStockBalanceCache = 93
        EntityId = 94
        SalesItem = 95
        Item = 96
        Vendor = 97
        UOM = 98
        DLPSProductionItems = 99
        ComparableStoreSalesAnalysis = 100
        EntityTime = 101
        ItemToppingList = 102
        ItemToppingCount = 103
        DlpsCalculationData = 104
        SalesItemInventoryItemQuantityCalculationData = 105
        ItemDescriptionsForDlps = 106
        SalesItemForDlps = 107
        DlpsModuleZones = 108
        DlpsCatalogSummary = 109
        HelpArticles = 110
        InventoryMovementEntityItem = 111
        ItemBalance = 112
        MxDay = 113
        WebChatSettings = 114
        WalkMeSettings = 115
    End Enum

End Class
