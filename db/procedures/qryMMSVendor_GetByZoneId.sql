CREATE PROCEDURE qryMMSVendor_GetByZoneId(IN zoneId INT)
-- The vendors serving any store of the zone
SELECT v.* FROM Vendor v WHERE EXISTS (SELECT 1 FROM VendorEntity ve JOIN EntityZone z ON z.EntityID = ve.EntityID WHERE ve.VendorID = v.VendorID AND z.ZoneID = zoneId)
ORDER BY v.VendorName, v.VendorID;
