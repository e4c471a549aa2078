CREATE PROCEDURE qryMMSVendorEntityStandardOrderDetail_Insert(IN vendorEntityStandarOrderID BIGINT, IN vendorID BIGINT, IN entityID BIGINT, IN itemID BIGINT, IN standarOrderQty DOUBLE, IN sortOrder INT)
INSERT INTO VendorEntityStandardOrderDetail (VendorEntityStandardOrderID, VendorID, EntityID, ItemID, StandardOrderQty, SortOrder)
VALUES (vendorEntityStandarOrderID, vendorID, entityID, itemID, standarOrderQty, sortOrder);
