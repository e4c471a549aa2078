CREATE PROCEDURE qryMMSVendorEntityStandardOrderDetail_VendorEntityItemInsert(IN vendorEntityStandarOrderID BIGINT, IN vendorID BIGINT, IN entityID BIGINT, IN itemID BIGINT, IN standarOrderQty DOUBLE, IN sortOrder INT)
-- A line for the store's vendor item; none when the store does not buy the item from the vendor.
INSERT INTO VendorEntityStandardOrderDetail (VendorEntityStandardOrderID, VendorID, EntityID, ItemID, VendorEntityItemID, StandardOrderQty, SortOrder)
SELECT vendorEntityStandarOrderID, vendorID, entityID, itemID, MIN(vei.VendorEntityItemID), standarOrderQty, sortOrder FROM VendorEntityItem vei
WHERE vei.VendorID = vendorID AND vei.EntityID = entityID AND vei.ItemID = itemID HAVING COUNT(*) > 0;
