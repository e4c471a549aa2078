CREATE PROCEDURE qryRENVATECZone_CheckIfZoneExists(IN zone VARCHAR(100), IN zoneTypeID INT)
SELECT z.ZoneID AS ZoneId, z.Zone, t.ZoneType, z.ZoneTypeID AS ZoneTypeId, z.Description, z.ShortName, z.ZoneExtRefID FROM Zone z JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID WHERE z.Zone = zone AND z.ZoneTypeID = zoneTypeID;
