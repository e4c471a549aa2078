CREATE PROCEDURE qryMMSEntityZone_GetStoresInSameZoneAsEntityID(IN entityID BIGINT, IN zoneType VARCHAR(50))
SELECT DISTINCT o.EntityID, e.Entity, e.StoreNumber, o.ZoneID FROM EntityZone ez JOIN Zone z ON z.ZoneID = ez.ZoneID JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID
JOIN EntityZone o ON o.ZoneID = ez.ZoneID LEFT JOIN Entity e ON e.EntityID = o.EntityID
WHERE ez.EntityID = entityID AND t.ZoneType = zoneType ORDER BY o.EntityID;
