CREATE PROCEDURE qryMMSEntityZone_GetAllLocationZonesForEntity(IN entityId BIGINT)
SELECT ez.EntityID, ez.ZoneID, z.Zone FROM EntityZone ez JOIN Zone z ON z.ZoneID = ez.ZoneID JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID
WHERE ez.EntityID = entityId AND t.ZoneType = 'Location' ORDER BY ez.ZoneID;
