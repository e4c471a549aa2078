CREATE PROCEDURE qryRENVATECZone_GetByExtRefID(IN zoneExtRefID VARCHAR(50))
SELECT z.ZoneID AS ZoneId, z.Zone, t.ZoneType, z.ZoneTypeID AS ZoneTypeId, z.Description, z.ShortName, z.ZoneExtRefID FROM Zone z JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID WHERE z.ZoneExtRefID = zoneExtRefID;
