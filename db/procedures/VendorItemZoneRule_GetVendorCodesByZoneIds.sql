CREATE PROCEDURE VendorItemZoneRule_GetVendorCodesByZoneIds(IN zoneIds TEXT)
SELECT DISTINCT v.VendorCode FROM VendorItemZoneRule r JOIN Vendor v ON v.VendorID = r.VendorID WHERE FIND_IN_SET(r.ZoneID, zoneIds) ORDER BY v.VendorCode;
