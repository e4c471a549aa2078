CREATE PROCEDURE qryRENVATECZone_SelectByZoneAndType(IN zone VARCHAR(100), IN zoneType VARCHAR(50))
SELECT z.ZoneID AS ZoneId, z.Zone, t.ZoneType, z.ZoneTypeID AS ZoneTypeId, z.Description, z.ShortName, z.ZoneExtRefID FROM Zone z JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID WHERE z.Zone = zone AND t.ZoneType = zoneType;
