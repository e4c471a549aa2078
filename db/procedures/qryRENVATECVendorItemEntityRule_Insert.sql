CREATE PROCEDURE qryRENVATECVendorItemEntityRule_Insert(IN vendorID BIGINT, IN vendorItemCode VARCHAR(50), IN entityID BIGINT, IN excluded BOOLEAN, IN startDate DATETIME, IN endDate DATETIME)
INSERT INTO VendorItemEntityRule (VendorID, VendorItemCode, EntityID, Excluded, StartDate, EndDate) VALUES (vendorID, vendorItemCode, entityID, excluded, startDate, endDate);
