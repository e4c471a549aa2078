CREATE PROCEDURE qryMMSZone_GetByEntityAndZoneType(IN entityID BIGINT, IN zoneType VARCHAR(50))
SELECT z.ZoneID AS ZoneId, z.Zone, t.ZoneType, z.ZoneTypeID AS ZoneTypeId, z.Description FROM EntityZone ez JOIN Zone z ON z.ZoneID = ez.ZoneID JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID
WHERE ez.EntityID = entityID AND t.ZoneType = zoneType ORDER BY z.ZoneID;
