CREATE PROCEDURE qryRENVATECZone_GetByID(IN zoneID INT)
SELECT z.ZoneID AS ZoneId, z.Zone, t.ZoneType, z.ZoneTypeID AS ZoneTypeId, z.Description, z.ShortName, z.ZoneExtRefID FROM Zone z JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID WHERE z.ZoneID = zoneID;
