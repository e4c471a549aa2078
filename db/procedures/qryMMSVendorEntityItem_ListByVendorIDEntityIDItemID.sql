CREATE PROCEDURE qryMMSVendorEntityItem_ListByVendorIDEntityIDItemID(IN vendorId BIGINT, IN entityId BIGINT, IN itemId BIGINT, IN includeForOrder BOOLEAN)
SELECT vei.* FROM VendorEntityItem vei WHERE vei.VendorID = vendorId AND vei.EntityID = entityId AND vei.ItemID = itemId AND NOT (includeForOrder AND vei.RestrictedOrder <> 0)
ORDER BY vei.VendorEntityItemID;
