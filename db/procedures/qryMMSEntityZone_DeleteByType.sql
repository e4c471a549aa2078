CREATE PROCEDURE qryMMSEntityZone_DeleteByType(IN entityID BIGINT, IN zoneType VARCHAR(50))
DELETE ez FROM EntityZone ez JOIN Zone z ON z.ZoneID = ez.ZoneID JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID WHERE ez.EntityID = entityID AND t.ZoneType = zoneType;
