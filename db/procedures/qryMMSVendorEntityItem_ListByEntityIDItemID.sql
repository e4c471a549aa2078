CREATE PROCEDURE qryMMSVendorEntityItem_ListByEntityIDItemID(IN entityId BIGINT, IN itemId BIGINT)
SELECT vei.* FROM VendorEntityItem vei WHERE vei.EntityID = entityId AND vei.ItemID = itemId ORDER BY vei.VendorEntityItemID;
