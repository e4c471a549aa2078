CREATE PROCEDURE qryRENVATECZone_SelectByZone(IN zone VARCHAR(100))
SELECT z.ZoneID AS ZoneId, z.Zone, t.ZoneType, z.ZoneTypeID AS ZoneTypeId, z.Description, z.ShortName, z.ZoneExtRefID FROM Zone z JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID WHERE z.Zone = zone ORDER BY z.ZoneID;
