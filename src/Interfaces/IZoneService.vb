Namespace Interfaces
    Public Interface IZoneService
        Function GetZoneByName(zone As String) As BusinessObjects.Zone
        ''' <summary>
        ''' Narrows GetZoneByName by zone type; both return one Zone, while GetByZoneType returns a
        ''' ZoneList.
        ''' </summary>
        Function GetZoneByNameAndZoneType(zone As String, zoneType As String) As BusinessObjects.Zone
        Function GetByZoneType(zoneType As String) As BusinessObjects.ZoneList
        Function GetZoneById(zoneId As Integer) As BusinessObjects.Zone
    End Interface
End Namespace
