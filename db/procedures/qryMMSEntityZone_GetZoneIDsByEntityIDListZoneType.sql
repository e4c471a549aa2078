CREATE PROCEDURE qryMMSEntityZone_GetZoneIDsByEntityIDListZoneType(IN splitIds TEXT, IN zoneType VARCHAR(50))
SELECT ez.EntityID, ez.ZoneID, z.Zone FROM EntityZone ez JOIN Zone z ON z.ZoneID = ez.ZoneID JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID
WHERE FIND_IN_SET(ez.EntityID, REPLACE(splitIds, ' ', '')) > 0 AND t.ZoneType = zoneType ORDER BY ez.EntityID, ez.ZoneID;
