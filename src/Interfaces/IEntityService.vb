Imports Brinofen.BusinessObjects

Namespace Interfaces
    Public Interface IEntityService
        ''' <summary>
        ''' Store listings return either SimpleEntityList or the fuller EntityList, so check the
        ''' return type before switching from one member to another.
        ''' </summary>
        Function GetOpenStores() As SimpleEntityList
        ''' <summary>
        ''' useCache is optional and True by default.
        ''' </summary>
        Function GetEntityByEntityID(entityID As Long, Optional useCache As Boolean = True) As Entity
        ''' <summary>
        ''' GetLocalEntityTime, ConvertUTCTimeToStoreTime and GetEntityTimeZoneOffset, which returns
        ''' a Single, all deal with store-local time.
        ''' </summary>
        Function GetLocalEntityTime(entityID As Long) As Date
        ''' <summary>
        ''' These three take a Long entityTypeID, whereas SimpleListByEntityTypeId takes an Integer.
        ''' </summary>
        Function ListOnlineStoresByPrincipal(entityTypeID As Long) As SimpleEntityList
        Function ListByOnLineOwnerEntityID(entityTypeID As Long) As SimpleEntityList
        Function ListByOnlineEntityTypeID(entityTypeID As Long) As SimpleEntityList
        ''' <summary>
        ''' The IDs arrive as one String.
        ''' </summary>
        Function ListByMultipleEntityIDs(multipleEntityIDs As String) As EntityList
        Function GetEntityCurrentTradingDay(entityID As Long) As Date
        Function ListEntitiesByOwnerEntityID(ownerEntityID As Long) As EntityList
        Function ConvertUTCTimeToStoreTime(entityId As Long, storeUTCTime As Date) As Date
        Function GetEntityTradingTimes(entityId As Long, day As Date) As MxPeriod
        Function GetOwnerEntityIDByEntityID(entityID As Long) As Long
        ''' <summary>
        ''' Store numbers and global store numbers each map to a Long entity ID.
        ''' </summary>
        Function GetEntityIdByStoreNumber(storeNumber As String) As Long
        Function SimpleListByEntityTypeId(entityTypeId As Integer) As SimpleEntityList
        Function GetByUserID(userID As Long) As SimpleEntityList
        Function ListOpenByStoreNumber(storeNumber As String) As SimpleEntityList
        ''' <summary>
        ''' Returns bare entity IDs as a List(Of Long).
        ''' </summary>
        Function GetEntitysByEntityID(entityID As Long) As List(Of Long)
        Function GetAllStoresDetail() As EntityList
        Function GetEntityIdByGlobalStoreNumber(globalStoreNumber As String) As Long
        Function GetAllStores() As SimpleEntityList
        Function GetEntityListByEntityID(entityId As Long) As EntityList
        Function GetEntityTimeZoneOffset(entityId As Long) As Single
        ''' <summary>
        ''' The only member here that accepts an optional SqlTransaction.
        ''' </summary>
        Function GetEntityAndStatus(entityID As Long, Optional transaction As SqlClient.SqlTransaction = Nothing) As EntityAndStatus
        ''' <summary>
        ''' Both use Integer?, so UpdatePartner accepts Nothing and GetPartnerId may return it.
        ''' </summary>
        Sub UpdatePartner(entityId As Long, partnerId As Integer?)
        Function GetPartnerId(entityId As Long) As Integer?
    End Interface
End Namespace
