CREATE PROCEDURE qryMMSEntityZone_GetZoneIfEntityExistsInZoneCategory(IN entityId BIGINT, IN zoneId INT)
SELECT z.ZoneID AS ZoneId, z.Zone, t.ZoneType, z.ZoneTypeID AS ZoneTypeId, z.Description FROM EntityZone ez JOIN Zone z ON z.ZoneID = ez.ZoneID JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID
WHERE ez.EntityID = entityId AND z.ZoneTypeID = (SELECT g.ZoneTypeID FROM Zone g WHERE g.ZoneID = zoneId);
