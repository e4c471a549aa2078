' Adapts the shared EntityService methods to the IEntityService interface so that StructureMap can
' supply an instance wherever that interface is requested. Most instance members forward their
' arguments unchanged and return the static result as is. GetOwnerEntityIDByEntityID does more: it
' unpacks a DataSet into a single ID. Three shared members sit outside the interface and take an
' Object array instead, unboxing its first three slots into typed arguments before forwarding.
Imports StructureMap
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces

''' <summary>
''' StructureMap's Pluggable attribute marks this class as a concrete plugin under the key
''' IEntityService, so the container can resolve it for that interface.
''' </summary>
<Pluggable("IEntityService")>
Public Class EntityServiceWrapper
    Implements IEntityService
    Public Function GetOpenStores() As SimpleEntityList Implements IEntityService.GetOpenStores
        Return EntityService.GetOpenStores
    End Function

    ''' <summary>
    ''' useCache defaults to True when the caller omits it, and the value is passed on unchanged
    ''' either way.
    ''' </summary>
    Public Function GetEntityByEntityID(entityID As Long, Optional useCache As Boolean = True) As Entity Implements IEntityService.GetEntityByEntityID
        Return EntityService.GetEntityByEntityID(entityID, useCache)
    End Function

    Public Function GetLocalEntityTime(entityID As Long) As Date Implements IEntityService.GetLocalEntityTime
        Return EntityService.GetLocalEntityTime(entityID)
    End Function

    Public Function ListOnlineStoresByPrincipal(entityTypeID As Long) As SimpleEntityList Implements IEntityService.ListOnlineStoresByPrincipal
        Return EntityService.ListOnlineStoresByPrincipal(entityTypeID)
    End Function

    Public Function ListByOnLineOwnerEntityID(entityTypeID As Long) As SimpleEntityList Implements IEntityService.ListByOnLineOwnerEntityID
        Return EntityService.ListByOnLineOwnerEntityID(entityTypeID)
    End Function

    Public Function ListByOnlineEntityTypeID(entityTypeID As Long) As SimpleEntityList Implements IEntityService.ListByOnlineEntityTypeID
        Return EntityService.ListByOnlineEntityTypeID(entityTypeID)
    End Function

    Public Function ListByMultipleEntityIDs(multipleEntityIDs As String) As EntityList Implements IEntityService.ListByMultipleEntityIDs
        Return EntityService.ListByMultipleEntityIDs(multipleEntityIDs)
    End Function

    ''' <summary>
    ''' Slots 0, 1 and 2 are unboxed with DirectCast, which does not widen, so they must hold
    ''' exactly a boxed Long, Boolean and Integer. For example, a boxed Integer 5 in slot 0 raises
    ''' InvalidCastException rather than becoming 5L. An array with fewer than three elements raises
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function GetByUserIDIncludingOwnerEntities(params As Object()) As DataSet
        Return EntityService.GetByUserIDIncludingOwnerEntities(DirectCast(params(0), Long), DirectCast(params(1), Boolean), DirectCast(params(2), Integer))
    End Function

    ''' <summary>
    ''' Same three-slot array contract as GetByUserIDIncludingOwnerEntities.
    ''' </summary>
    Public Shared Function GetByUserIDAtoZ(params As Object()) As DataSet
        Return EntityService.GetByUserIDAtoZ(DirectCast(params(0), Long), DirectCast(params(1), Boolean), DirectCast(params(2), Integer))
    End Function

    ''' <summary>
    ''' Same three-slot array contract as GetByUserIDIncludingOwnerEntities.
    ''' </summary>
    Public Shared Function GetStoresByUserID_Ungrouped(params As Object()) As DataSet
        Return EntityService.GetStoresByUserID_Ungrouped(DirectCast(params(0), Long), DirectCast(params(1), Boolean), DirectCast(params(2), Integer))
    End Function

    Public Function GetEntityCurrentTradingDay(entityID As Long) As Date Implements IEntityService.GetEntityCurrentTradingDay
        Return EntityService.GetEntityCurrentTradingDay(entityID)
    End Function

    Public Function ListEntitiesByOwnerEntityID(ownerEntityID As Long) As EntityList Implements IEntityService.ListEntitiesByOwnerEntityID
        Return EntityService.ListEntitiesByOwnerEntityID(ownerEntityID)
    End Function

    Public Function ConvertUTCTimeToStoreTime(entityId As Long, storeUTCTime As Date) As Date Implements IEntityService.ConvertUTCTimeToStoreTime
        Return EntityService.ConvertUTCTimeToStoreTime(entityId, storeUTCTime)
    End Function

    Public Overloads Function GetEntityTradingTimes(entityId As Long, day As Date) As MxPeriod Implements IEntityService.GetEntityTradingTimes
        Return EntityService.GetEntityTradingTimes(entityId, day)
    End Function



    ''' <summary>
    ''' The result is 0 unless the lookup yields a row. Otherwise the EntityID column of the first
    ''' row is returned, so a first row holding EntityID 42 gives 42 and any later rows are ignored.
    ''' </summary>
    Public Function GetOwnerEntityIDByEntityID(entityID As Long) As Long Implements IEntityService.GetOwnerEntityIDByEntityID
        Dim ownerEntityID As Long = 0
        Dim dsOwnerEntiy As DataSet = EntityService.GetOwnerEntityByEntityID(entityID)
        ' Read the double negation as "at least one table, and at least one row in table 0".
        ' AndAlso short-circuits, so Tables(0) is never touched when Tables is empty.
        If Not dsOwnerEntiy.Tables.Count <= 0 AndAlso Not dsOwnerEntiy.Tables(0).Rows.Count <= 0 Then
            ownerEntityID = CLng(dsOwnerEntiy.Tables(0).Rows(0)("EntityID"))
        End If
        Return ownerEntityID
    End Function

    Public Function GetEntityIdByStoreNumber(storeNumber As String) As Long Implements IEntityService.GetEntityIdByStoreNumber
        Return EntityService.GetEntityIDByStoreNumber(storeNumber)
    End Function

    Public Function SimpleListByEntityTypeId(entityTypeId As Integer) As SimpleEntityList Implements IEntityService.SimpleListByEntityTypeId
        Return EntityService.SimpleListByEntityTypeID(entityTypeId)
    End Function

    Public Function GetByUserID(userID As Long) As SimpleEntityList Implements IEntityService.GetByUserID
        Return EntityService.GetByUserID(userID)
    End Function

    Public Function ListOpenByStoreNumber(storeNumber As String) As SimpleEntityList Implements IEntityService.ListOpenByStoreNumber
        Return EntityService.ListOpenByStoreNumber(storeNumber)
    End Function
    Public Function GetEntitysByEntityID(entityID As Long) As List(Of Long) Implements IEntityService.GetEntitysByEntityID
        Return EntityService.GetEntitysByEntityID(entityID)
    End Function
    Public Function GetAllStoresDetail() As EntityList Implements IEntityService.GetAllStoresDetail
        Return EntityService.GetAllStoresDetail()
    End Function
    Public Function GetEntityIdByGlobalStoreNumber(globalStoreNumber As String) As Long Implements IEntityService.GetEntityIdByGlobalStoreNumber
        Return EntityService.GetEntityIDByGlobalStoreNumber(globalStoreNumber)
    End Function


    Public Function GetAllStores() As SimpleEntityList Implements IEntityService.GetAllStores
        Return EntityService.GetAllStores
    End Function

    Public Function GetEntityListByEntityID(entityId As Long) As EntityList Implements IEntityService.GetEntityListByEntityID
        Return EntityService.GetEntityListByEntityID(entityId)
    End Function

    Public Function GetEntityTimeZoneOffset(entityId As Long) As Single Implements IEntityService.GetEntityTimeZoneOffset
        Return EntityService.GetEntityTimeZoneOffset(entityId)
    End Function

    ''' <summary>
    ''' The optional transaction, Nothing by default, is handed to EntityService unchanged, so the
    ''' lookup can be given a transaction the caller already holds.
    ''' </summary>
    Public Function GetEntityAndStatus(entityID As Long, Optional transaction As SqlClient.SqlTransaction = Nothing) As EntityAndStatus Implements IEntityService.GetEntityAndStatus
        Return EntityService.GetEntityAndStatus(entityID, transaction)
    End Function

    ''' <summary>
    ''' partnerId is a nullable Integer, so Nothing is an accepted value and is forwarded as is.
    ''' </summary>
    Public Sub UpdatePartner(entityId As Long, partnerId As Integer?) Implements IEntityService.UpdatePartner
        EntityService.UpdatePartner(entityId, partnerId)
    End Sub

    Public Function GetPartnerId(entityId As Long) As Integer? Implements IEntityService.GetPartnerId
        Return EntityService.GetPartnerId(entityId)
    End Function
End Class
