CREATE PROCEDURE qryMMSEntityZone_GetByEntityIDZoneType(IN entityID BIGINT, IN zoneType VARCHAR(50))
SELECT ez.EntityID, ez.ZoneID, z.Zone FROM EntityZone ez JOIN Zone z ON z.ZoneID = ez.ZoneID JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID
WHERE ez.EntityID = entityID AND t.ZoneType = zoneType ORDER BY ez.ZoneID;
