CREATE PROCEDURE qryRENVATECZone_SelectAll()
SELECT z.ZoneID AS ZoneId, z.Zone, t.ZoneType, z.ZoneTypeID AS ZoneTypeId, z.Description, z.ShortName, z.ZoneExtRefID FROM Zone z JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID ORDER BY t.ZoneType, z.Zone;
