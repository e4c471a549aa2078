CREATE PROCEDURE qryRENVATECVendorItemZoneRule_Insert(IN vendorID BIGINT, IN vendorItemCode VARCHAR(50), IN zoneID BIGINT, IN excluded BOOLEAN, IN startDate DATETIME, IN endDate DATETIME)
INSERT INTO VendorItemZoneRule (VendorID, VendorItemCode, ZoneID, Excluded, StartDate, EndDate) VALUES (vendorID, vendorItemCode, zoneID, excluded, startDate, endDate);
