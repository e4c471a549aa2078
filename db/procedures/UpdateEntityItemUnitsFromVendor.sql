CREATE PROCEDURE UpdateEntityItemUnitsFromVendor(IN entityID BIGINT, IN vendorId BIGINT)
-- The store's items that the vendor supplies it take the vendor's purchase unit.
UPDATE EntityItem e JOIN VendorEntityItem v ON v.EntityID = e.EntityID AND v.ItemID = e.ItemID
SET e.PurchaseUnit = v.PurchaseUnit
WHERE e.EntityID = entityID AND v.VendorID = vendorId AND v.PurchaseUnit IS NOT NULL;
