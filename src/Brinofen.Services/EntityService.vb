Imports System.Data.SqlClient
Imports System.Globalization
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports MMS.Utilities

''' <summary>
''' Entities (stores, areas, the head office): lookups by ID, store number, user and type,
''' and the entity's local time from its time zone offset.
''' </summary>
Public Class EntityService

#Region "Single entity"

    ''' <summary>The entity is cached under its ID unless useCache is False.</summary>
    Public Shared Function GetEntityByEntityID(ByVal entityID As Long, Optional ByVal useCache As Boolean = True) As Entity
        ' The ID's string form is the cache key. RemoveEntityFromCache builds the same string to
        ' evict the entry, so both must stay in step.
        Dim extra As String = entityID.ToString()
        ' With useCache False only the cache read is skipped. A found entity is still inserted
        ' below, which refreshes the cached copy.
        Dim entity As Entity = If(useCache, ServiceCache.GetEntity(extra), Nothing)
        If entity Is Nothing Then
            Using reader As IDataReader = EntityData.qryMMSEntity_GetByEntityID_Reader(entityID, Nothing)
                entity = New EntityList(reader).FirstOrDefault()
            End Using
            ' Only found entities are cached, so an unknown ID goes to the database on every call.
            If entity IsNot Nothing Then ServiceCache.InsertEntity(entity, extra)
        End If
        Return entity
    End Function

    ''' <summary>Read on the caller's transaction, so an entity it has just written is seen.</summary>
    Public Shared Function GetEntityByEntityID(ByVal entityID As Long, ByVal transaction As SqlTransaction, ByVal useCache As Boolean) As Entity
        ' With a transaction, the cache is neither read nor written and useCache is ignored, so
        ' rows the transaction has not committed never reach the shared cache.
        If transaction Is Nothing Then Return GetEntityByEntityID(entityID, useCache)
        Using reader As IDataReader = EntityData.qryMMSEntity_GetByEntityID_Reader(entityID, transaction)
            Return New EntityList(reader).FirstOrDefault()
        End Using
    End Function

    Public Shared Function GetByEntityID_Row(ByVal entityID As Long) As DataRow
        Return ServicesUtility.GetFirstRow(EntityData.qryMMSEntity_GetByEntityID(entityID))
    End Function

    Public Shared Function CheckEntityIdExists(ByVal entityID As Long) As Boolean
        ' This goes through the cached lookup, so an entity removed from the database after being
        ' cached still counts as existing until RemoveEntityFromCache runs.
        Return GetEntityByEntityID(entityID) IsNot Nothing
    End Function

    ''' <summary>
    ''' Evicts both the cached Entity and its entry in the shared status dictionary. Call it after
    ''' any write to the entity, as UpdatePartner does.
    ''' </summary>
    Public Shared Sub RemoveEntityFromCache(ByVal entityID As Long)
        ServiceCache.RemoveEntity(entityID.ToString())
        Dim statuses As IDictionary(Of Long, EntityAndStatus) = ServiceCache.GetEntityAndStatus()
        If statuses IsNot Nothing Then
            ' The status dictionary is shared through the cache, so every access to it locks the
            ' dictionary itself, the same lock GetEntityAndStatus takes.
            SyncLock statuses
                statuses.Remove(entityID)
            End SyncLock
        End If
    End Sub

    ''' <summary>Statuses are kept in one cached dictionary by entity; a transaction reads past it.</summary>
    Public Shared Function GetEntityAndStatus(ByVal entityID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As EntityAndStatus
        ' A transactional read neither reads nor fills the status dictionary.
        If transaction IsNot Nothing Then Return EntityStatusService.getEntityStatusByEntityID(entityID, transaction)
        Dim statuses As IDictionary(Of Long, EntityAndStatus) = ServiceCache.GetEntityAndStatus()
        ' On first use an empty dictionary is registered in the cache, and later calls fill it one
        ' entity at a time.
        If statuses Is Nothing Then
            statuses = New Dictionary(Of Long, EntityAndStatus)
            ServiceCache.InsertEntityAndStatus(statuses)
        End If
        Dim status As EntityAndStatus = Nothing
        SyncLock statuses
            ' Returning inside SyncLock releases the lock as the block exits.
            If statuses.TryGetValue(entityID, status) Then Return status
        End SyncLock
        ' The database read runs outside the lock, so a slow query for one entity does not hold up
        ' lookups for others. Two threads missing on the same ID may both query, and the later
        ' write below wins.
        status = EntityStatusService.getEntityStatusByEntityID(entityID)
        ' Nothing is not stored, so an entity without a status is queried again on every call.
        If status IsNot Nothing Then
            SyncLock statuses
                statuses(entityID) = status
            End SyncLock
        End If
        Return status
    End Function

    ''' <summary>Zero when no entity has the store number.</summary>
    Public Shared Function GetEntityIDByStoreNumber(ByVal storeNumber As String) As Long
        ' ToID turns a missing or null scalar into 0, so callers test for 0, not Nothing, to
        ' detect an unknown store number.
        Return ToID(EntityData.qryMMSEntity_GetEntityIDByStoreNumber_Scalar(storeNumber))
    End Function

    Public Shared Function GetEntityIDByGlobalStoreNumber(ByVal globalStoreNumber As String) As Long
        Return ToID(EntityData.qryMMSEntity_GetEntityIDByGlobalStoreNumber_Scalar(globalStoreNumber))
    End Function

    Public Shared Function GetIDByEntityName(ByVal entityName As String) As Long
        Return ToID(EntityData.qryMMSEntity_GetIDByEntityName_Scalar(entityName))
    End Function

    Public Shared Function GetStoreNumberByEntityID(ByVal entityID As Long) As String
        Dim entity As Entity = GetEntityByEntityID(entityID)
        Return If(entity Is Nothing, Nothing, entity.StoreNumber)
    End Function

    Public Shared Function GetOwnerEntityByEntityID(ByVal entityID As Long) As DataSet
        Return EntityData.qryMMSEntity_GetOwnerEntityByEntityID(entityID)
    End Function

    Public Shared Function GetPartnerId(ByVal entityId As Long) As Integer?
        Dim value As Object = EntityData.qryMMSEntity_GetPartnerID_Scalar(entityId)
        ' Both no row (Nothing) and a row with a null partner (DBNull) give an empty Integer?, so
        ' callers cannot tell the two apart.
        If value Is Nothing OrElse IsDBNull(value) Then Return Nothing
        Return CInt(value)
    End Function

    Public Shared Sub UpdatePartner(ByVal entityId As Long, ByVal partnerId As Integer?)
        ' An empty partnerId is written as DBNull to clear the column. The entity is then evicted
        ' from both caches so the next read sees the change.
        EntityData.qryMMSEntity_UpdatePartnerID(entityId, If(partnerId.HasValue, CObj(partnerId.Value), DBNull.Value))
        RemoveEntityFromCache(entityId)
    End Sub

    Public Shared Function GetEntityCurrency(ByVal entityId As Long) As EntityCurrency
        Using reader As IDataReader = EntityData.qryMMSEntity_GetCurrency_Reader(entityId)
            ' No row gives Nothing. A missing or null column inside a row falls back to Nothing
            ' for that field alone.
            If Not reader.Read() Then Return Nothing
            Return New EntityCurrency With {
                .CurrencyCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "CurrencyCode", Nothing),
                .Symbol = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Symbol", Nothing),
                .MinorSymbol = MxDataUtility.TryGetValueFromReader(Of String)(reader, "MinorSymbol", Nothing)}
        End Using
    End Function

    ''' <summary>The entity's culture, cached by entity; the thread's culture when it has none.</summary>
    Public Shared Function GetEntityCulture(ByVal entityID As Long) As CultureInfo
        ' Cultures sit in one shared dictionary keyed by entity ID, guarded by locking on the
        ' dictionary, as the status cache is.
        Dim cultures As Dictionary(Of Long, CultureInfo) = ServiceCache.GetEntityCulture()
        If cultures Is Nothing Then
            cultures = New Dictionary(Of Long, CultureInfo)
            ServiceCache.InsertEntityCulture(cultures)
        End If
        Dim culture As CultureInfo = Nothing
        SyncLock cultures
            If cultures.TryGetValue(entityID, culture) Then Return culture
        End SyncLock
        ' The scalar query runs outside the lock, like the status lookup.
        Dim name As Object = EntityData.qryMMSEntity_GetCultureName_Scalar(entityID)
        ' A missing, null or empty name falls back to the calling thread's culture, and that
        ' fallback is cached for the entity. Later callers therefore get the first caller's
        ' culture. A name that is not a known culture makes the CultureInfo constructor throw
        ' before anything is cached.
        culture = If(name Is Nothing OrElse IsDBNull(name) OrElse CStr(name) = "", Threading.Thread.CurrentThread.CurrentCulture, New CultureInfo(CStr(name)))
        SyncLock cultures
            cultures(entityID) = culture
        End SyncLock
        Return culture
    End Function

#End Region

#Region "Time"

    ''' <summary>Hours ahead of UTC, from the entity time zones; zero for an entity without one.</summary>
    Public Shared Function GetEntityTimeZoneOffset(ByVal entityId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Single
        Dim ds As DataSet = TimeZoneOffsetService.LoadEntityTimeZones(transaction)
        If ds Is Nothing Then Return 0
        ' DataRowCollection.Find needs the TimeZones table to have a primary key on the entity ID
        ' column. Without one it throws rather than returning Nothing.
        Dim row As DataRow = ds.Tables("TimeZones").Rows.Find(entityId)
        ' An entity with no row, or with a null offset, is treated as being on UTC.
        If row Is Nothing OrElse IsDBNull(row("TimeZoneOffset")) Then Return 0
        ' Single allows fractional zones: an offset of 5.5 passed to AddHours shifts by 5 hours 30
        ' minutes.
        Return CSng(row("TimeZoneOffset"))
    End Function

    Public Shared Function ConvertUTCTimeToStoreTime(ByVal entityId As Long, ByVal storeUTCTime As Date, Optional ByVal transaction As SqlTransaction = Nothing) As Date
        ' For example, an offset of -5 turns 14:00 UTC into 09:00 store time. The result keeps the
        ' input's DateTimeKind, whatever it was.
        Return storeUTCTime.AddHours(GetEntityTimeZoneOffset(entityId, transaction))
    End Function

    Public Shared Function ConvertStoreTimeToUTC(ByVal entityId As Long, ByVal storeTime As Date) As Date
        ' This is the inverse shift: with offset -5, 09:00 store time becomes 14:00 UTC. It always
        ' reads the offset without a transaction.
        Return storeTime.AddHours(-GetEntityTimeZoneOffset(entityId))
    End Function

    Public Shared Function ConvertStoreTimeToServerTime(ByVal entityId As Long, ByVal storeTime As Date) As Date
        ' The UTC value is marked Utc so that ToLocalTime converts it into the server's own zone.
        ' For example, a store at +2 and a server on UTC turn 12:00 store time into 10:00.
        Return DateTime.SpecifyKind(ConvertStoreTimeToUTC(entityId, storeTime), DateTimeKind.Utc).ToLocalTime()
    End Function

    Public Shared Function GetLocalEntityTime(ByVal entityID As Long) As Date
        ' The store's wall clock comes only from the fixed stored offset. Any daylight saving
        ' shift has to be reflected in that offset.
        Return ConvertUTCTimeToStoreTime(entityID, Date.UtcNow)
    End Function

    ''' <summary>The calendar day of the trading day that the entity's local time falls in.</summary>
    Public Shared Function GetEntityCurrentTradingDay(ByVal entityID As Long, Optional ByVal includeNonTradingDays As Boolean = True) As Date
        ' The store's local time, not server or UTC time, is matched to a trading day.
        ' MxDayService decides which trading day it falls in, and only that day's calendar day is
        ' returned.
        Return MxDayService.RetrieveTradingDayInfoForTradingTime(entityID, GetLocalEntityTime(entityID), includeNonTradingDays).CalendarDay
    End Function

    ''' <summary>The open and close times of the entity's trading day on the given day.</summary>
    Public Shared Function GetEntityTradingTimes(ByVal entityId As Long, ByVal day As Date) As MxPeriod
        Dim mxDay As MxDay = MxDayService.RetrieveTradingDayInfoForTradingTime(entityId, day)
        ' The trading day's open and close become the period's start and end.
        Return New MxPeriod With {.StartDate = mxDay.DayOpen, .EndDate = mxDay.DayClose}
    End Function

    ''' <summary>Copies the time zones' offsets onto their entities.</summary>
    Public Shared Sub updateTimeZoneOffsetHours()
        ' The time zone cache is cleared after the update, so GetEntityTimeZoneOffset reloads and
        ' sees the new offsets.
        EntityData.qryMMSEntity_UpdateTimeZoneOffsetHours()
        TimeZoneOffsetService.ClearCache()
    End Sub

#End Region

#Region "Lists"

    Public Shared Function GetOpenStores() As SimpleEntityList
        Using reader As IDataReader = EntityData.qryMMSEntity_ListOpenStores_Reader()
            ' The reader is disposed when the Using block exits, so SimpleEntityList must take
            ' every row in its constructor. The same holds for each list built this way below.
            Return New SimpleEntityList(reader, True)
        End Using
    End Function

    Public Shared Function GetAllStores() As SimpleEntityList
        Using reader As IDataReader = EntityData.qryMMSEntity_ListAllStores_Reader()
            Return New SimpleEntityList(reader, True)
        End Using
    End Function

    Public Shared Function GetAllStoresDetail() As EntityList
        Using reader As IDataReader = EntityData.qryMMSEntity_ListAllStores_Reader()
            ' This runs the same query as GetAllStores but builds the fuller EntityList.
            Return New EntityList(reader)
        End Using
    End Function

    Public Shared Function GetNewStoresForOrderGuideRules() As SimpleEntityList
        Using reader As IDataReader = EntityData.qryMMSEntity_ListNewStoresForOrderGuideRules_Reader()
            Return New SimpleEntityList(reader, True)
        End Using
    End Function

    Public Shared Function ListOnlineStoresByPrincipal(ByVal entityTypeID As Long) As SimpleEntityList
        Using reader As IDataReader = EntityData.qryMMSEntity_ListOnlineStoresByPrincipal_Reader(entityTypeID)
            Return New SimpleEntityList(reader, True)
        End Using
    End Function

    Public Shared Function ListByOnLineOwnerEntityID(ByVal entityTypeID As Long) As SimpleEntityList
        Using reader As IDataReader = EntityData.qryMMSEntity_ListByOnLineOwnerEntityID_Reader(entityTypeID)
            Return New SimpleEntityList(reader, True)
        End Using
    End Function

    Public Shared Function ListByOnlineEntityTypeID(ByVal entityTypeID As Long) As SimpleEntityList
        Using reader As IDataReader = EntityData.qryMMSEntity_ListByOnlineEntityTypeID_Reader(entityTypeID)
            Return New SimpleEntityList(reader, True)
        End Using
    End Function

    Public Shared Function SimpleListByEntityTypeID(ByVal entityTypeID As Integer) As SimpleEntityList
        Using reader As IDataReader = EntityData.qryMMSEntity_ListByEntityTypeID_Reader(entityTypeID)
            Return New SimpleEntityList(reader, True)
        End Using
    End Function

    Public Shared Function ListByEntityTypeID(ByVal entityTypeID As Integer) As DataSet
        Return EntityData.qryMMSEntity_ListByEntityTypeID(entityTypeID)
    End Function

    Public Shared Function GetByUserID(ByVal userID As Long) As SimpleEntityList
        Using reader As IDataReader = EntityData.qryMMSEntity_GetByUserID_Reader(userID)
            Return New SimpleEntityList(reader, True)
        End Using
    End Function

    Public Shared Function GetByUserIDIncludingOwnerEntities(ByVal userID As Long, ByVal includeClosed As Boolean, ByVal entityTypeID As Integer) As DataSet
        Return EntityData.qryMMSEntity_GetByUserIDIncludingOwnerEntities(userID, includeClosed, entityTypeID)
    End Function

    Public Shared Function GetByUserIDAtoZ(ByVal userID As Long, ByVal includeClosed As Boolean, ByVal entityTypeID As Integer) As DataSet
        Return EntityData.qryMMSEntity_GetByUserIDAtoZ(userID, includeClosed, entityTypeID)
    End Function

    Public Shared Function GetStoresByUserID_Ungrouped(ByVal userID As Long, ByVal includeClosed As Boolean, ByVal entityTypeID As Integer) As DataSet
        Return EntityData.qryMMSEntity_GetStoresByUserID_Ungrouped(userID, includeClosed, entityTypeID)
    End Function

    Public Shared Function ListOpenByStoreNumber(ByVal storeNumber As String) As SimpleEntityList
        Using reader As IDataReader = EntityData.qryMMSEntity_ListOpenByStoreNumber_Reader(storeNumber)
            Return New SimpleEntityList(reader, True)
        End Using
    End Function

    ''' <summary>entityIDs: a comma separated list.</summary>
    Public Shared Function ListByMultipleEntityIDs(ByVal multipleEntityIDs As String) As EntityList
        ' The comma-separated string goes to the query unchanged. ListSimpleByIDs runs the same
        ' query into the lighter list.
        Using reader As IDataReader = EntityData.qryMMSEntity_ListByMultipleEntityIDs_Reader(multipleEntityIDs)
            Return New EntityList(reader)
        End Using
    End Function

    Public Shared Function ListSimpleByIDs(ByVal entityIDs As String) As SimpleEntityList
        Using reader As IDataReader = EntityData.qryMMSEntity_ListByMultipleEntityIDs_Reader(entityIDs)
            Return New SimpleEntityList(reader, True)
        End Using
    End Function

    Public Shared Function GetListByEntityId(ByVal entityID As Long) As SimpleEntityList
        ' This uses the same single-entity query as GetEntityByEntityID but bypasses the entity
        ' cache.
        Using reader As IDataReader = EntityData.qryMMSEntity_GetByEntityID_Reader(entityID, Nothing)
            Return New SimpleEntityList(reader, True)
        End Using
    End Function

    Public Shared Function GetEntityListByEntityID(ByVal entityId As Long) As EntityList
        Using reader As IDataReader = EntityData.qryMMSEntity_GetByEntityID_Reader(entityId, Nothing)
            Return New EntityList(reader)
        End Using
    End Function

    Public Shared Function ListEntitiesByOwnerEntityID(ByVal ownerEntityID As Long) As EntityList
        Using reader As IDataReader = EntityData.qryMMSEntity_ListByOwnerEntityID_Reader(ownerEntityID)
            Return New EntityList(reader)
        End Using
    End Function

    ''' <summary>The IDs of the entity and of every entity under it.</summary>
    Public Shared Function GetEntitysByEntityID(ByVal entityID As Long) As List(Of Long)
        Dim ids As New List(Of Long)
        Using reader As IDataReader = EntityData.qryMMSEntity_ListEntityIDsByEntityID_Reader(entityID)
            While reader.Read()
                ' GetInt64 requires EntityID to arrive as a 64-bit integer. A null or narrower
                ' integer column throws instead of converting.
                ids.Add(reader.GetInt64(reader.GetOrdinal("EntityID")))
            End While
        End Using
        Return ids
    End Function

    ''' <summary>The first column of the first table holds the store numbers in the list that are not stores.</summary>
    Public Shared Function GetInvalidStoreNumbers(ByVal storeNumbers As String, ByVal delimiter As String) As DataSet
        Return EntityData.qryMMSEntity_GetInvalidStoreNumbers(storeNumbers, delimiter)
    End Function

    Public Shared Function GetInvalidWeekEndingDates(ByVal weekEndingDates As String, ByVal delimiter As String) As DataSet
        Return EntityData.qryMMSEntity_GetInvalidWeekEndingDates(weekEndingDates, delimiter)
    End Function

#End Region

    Private Shared Function ToID(ByVal value As Object) As Long
        ' Shared null handling for the ID scalars: no row (Nothing) and a null column (DBNull)
        ' both give 0.
        If value Is Nothing OrElse IsDBNull(value) Then Return 0
        Return CLng(value)
    End Function

End Class
