CREATE PROCEDURE qryMMSVendor_ListByVendorZoneId(IN vendorZoneId INT)
-- The vendors of the vendor zone (their own zone)
SELECT v.* FROM Vendor v WHERE v.ZoneID = vendorZoneId ORDER BY v.VendorName, v.VendorID;
