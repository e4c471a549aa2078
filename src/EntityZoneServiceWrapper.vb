Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports StructureMap

''' <summary>
''' Registered with StructureMap under the name IEntityZoneService. Each member forwards to the
''' shared EntityZoneService without a transaction.
''' </summary>
<Pluggable("IEntityZoneService")>
Public Class EntityZoneServiceWrapper
    Implements IEntityZoneService


    ''' <summary>
    ''' The wrapper holds no state and adds no checks; the result comes straight from the shared
    ''' service.
    ''' </summary>
    Public Function IsEntityInZone(ByVal entityId As Long, ByVal zoneId As Integer) As Boolean Implements IEntityZoneService.IsEntityInZone
        Return EntityZoneService.IsEntityInZone(entityId, zoneId)
    End Function

    Public Function GetAllZonesForEntity(ByVal entityId As Long) As ZoneList Implements IEntityZoneService.GetAllZonesForEntity
        Return EntityZoneService.GetAllZonesForEntity(entityId)
    End Function

    ''' <summary>
    ''' These two overloads map onto the shared service's ListEntityByZoneID overloads by argument
    ''' count.
    ''' </summary>
    Public Function ListEntityByZoneId(ByVal zoneId As Integer) As EntityZoneList Implements IEntityZoneService.ListEntityByZoneId
        Return EntityZoneService.ListEntityByZoneID(zoneId)
    End Function

    ''' <summary>
    ''' userId and showAllStatus are forwarded unchanged, with no defaulting here.
    ''' </summary>
    Public Function ListEntityByZoneId(ByVal zoneId As Integer, ByVal userId As Long, ByVal showAllStatus As Boolean) As EntityZoneList Implements IEntityZoneService.ListEntityByZoneId
        Return EntityZoneService.ListEntityByZoneID(zoneId, userId, showAllStatus)
    End Function

    ''' <summary>
    ''' The interface name maps to GetZoneByEntityAndZoneType, whose extra trailing argument is
    ''' passed as Nothing. zoneType goes through unvalidated.
    ''' </summary>
    Public Function GetByEntityAndZoneType(ByVal entityId As Long, ByVal zoneType As String) As Zone Implements IEntityZoneService.GetByEntityAndZoneType
        Return EntityZoneService.GetZoneByEntityAndZoneType(entityId, zoneType, Nothing)
    End Function

    Public Function GetEntityListByZoneID(ByVal zoneId As Integer) As System.Collections.Generic.List(Of Long) Implements IEntityZoneService.GetEntityListByZoneId
        ' Int64.MinValue as the user ID matches the single-argument overload in EntityZoneService.
        Return EntityZoneService.GetEntityListByZoneID(zoneId, Int64.MinValue)
    End Function

    ''' <summary>
    ''' This uses the same Int64.MinValue user argument as GetEntityListByZoneID, so both lists are
    ''' requested alike. It returns store numbers as strings rather than entity IDs.
    ''' </summary>
    Public Function GetEntityStoreNumberListByZoneID(ByVal zoneId As Integer) As System.Collections.Generic.List(Of String) Implements IEntityZoneService.GetEntityStoreNumberListByZoneId
        Return EntityZoneService.GetEntityStoreNumberListByZoneID(zoneId, Int64.MinValue)
    End Function

    ''' <summary>
    ''' Only the entity ID is supplied, and the shared service's second argument is Nothing.
    ''' </summary>
    Public Function GetRecipeZonesForStore(ByVal entityID As Long) As System.Collections.Generic.List(Of Integer) Implements IEntityZoneService.GetRecipeZonesForStore
        ' Returns the cached list instance, which callers must not modify.
        Return EntityZoneService.GetRecipeZonesForStore(entityID, Nothing)
    End Function
End Class
