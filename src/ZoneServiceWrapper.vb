' Exposes four ZoneService lookups through the IZoneService interface, registered for StructureMap
' under the name "IZoneService". Callers can then depend on the interface instead of the shared
' methods.
Imports StructureMap
Imports Brinofen.Services.Interfaces

<PluggableAttribute("IZoneService")>
Public Class ZoneServiceWrapper
    Implements IZoneService


    Public Function GetZoneByName(zone As String) As BusinessObjects.Zone Implements Interfaces.IZoneService.GetZoneByName
        Return ZoneService.GetZoneByName(zone)
    End Function

    Public Function GetZoneByNameAndZoneType(zone As String, zoneType As String) As BusinessObjects.Zone Implements Interfaces.IZoneService.GetZoneByNameAndZoneType
        Return ZoneService.GetZoneByNameAndZoneType(zone, zoneType)
    End Function

    Public Function GetByZoneType(zoneType As String) As BusinessObjects.ZoneList Implements Interfaces.IZoneService.GetByZoneType
        ' Always asks for the synthetic "All Stores" zone to be appended.
        Return ZoneService.SelectZoneListByZoneType(zoneType, True)
    End Function

    Public Function GetZoneById(zoneId As Integer) As BusinessObjects.Zone Implements Interfaces.IZoneService.GetZoneById
        ' Runs the lookup outside any transaction.
        Return ZoneService.GetZoneByID(zoneId, Nothing)
    End Function
End Class
