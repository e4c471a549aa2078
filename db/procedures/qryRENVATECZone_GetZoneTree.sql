CREATE PROCEDURE qryRENVATECZone_GetZoneTree()
SELECT t.ZoneTypeID AS ZoneTypeId, t.ZoneType, z.ZoneID AS ZoneId, z.Zone FROM ZoneType t LEFT JOIN Zone z ON z.ZoneTypeID = t.ZoneTypeID ORDER BY t.ZoneType, z.Zone;
