Imports Brinofen.BusinessObjects

Namespace Interfaces
    Public Interface IEntityZoneService
        ''' <summary>
        ''' Zone IDs are Integer and store IDs are Long throughout.
        ''' </summary>
        Function IsEntityInZone(entityId As Long, zoneId As Integer) As Boolean
        Function GetAllZonesForEntity(entityId As Long) As ZoneList
        Function ListEntityByZoneId(zoneId As Integer) As EntityZoneList
        ''' <summary>
        ''' This overload adds userId and showAllStatus to the zone listing.
        ''' </summary>
        Function ListEntityByZoneId(zoneId As Integer, userId As Long, showAllStatus As Boolean) As EntityZoneList
        ''' <summary>
        ''' zoneType is a String.
        ''' </summary>
        Function GetByEntityAndZoneType(entityId As Long, zoneType As String) As Zone
        Function GetEntityListByZoneId(zoneId As Integer) As System.Collections.Generic.List(Of Long)
        ''' <summary>
        ''' Returns a zone's store IDs or store numbers as plain lists.
        ''' </summary>
        Function GetEntityStoreNumberListByZoneId(zoneId As Integer) As System.Collections.Generic.List(Of String)
        ''' <summary>
        ''' Returns recipe zone IDs as Integers for one store.
        ''' </summary>
        Function GetRecipeZonesForStore(entityID As Long) As System.Collections.Generic.List(Of Integer)
    End Interface
End Namespace
