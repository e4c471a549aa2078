CREATE PROCEDURE qryRENVATECZone_SelectByZoneTypeID(IN zoneTypeID INT)
SELECT z.ZoneID AS ZoneId, z.Zone, t.ZoneType, z.ZoneTypeID AS ZoneTypeId, z.Description, z.ShortName, z.ZoneExtRefID FROM Zone z JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID WHERE z.ZoneTypeID = zoneTypeID ORDER BY z.Zone;
