CREATE PROCEDURE qryMMSEntityZone_GetAllZonesForEntity(IN entityID BIGINT)
SELECT z.ZoneID AS ZoneId, z.Zone, t.ZoneType, z.ZoneTypeID AS ZoneTypeId, z.Description FROM EntityZone ez JOIN Zone z ON z.ZoneID = ez.ZoneID JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID
WHERE ez.EntityID = entityID ORDER BY t.ZoneType, z.Zone;
