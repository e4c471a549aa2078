CREATE PROCEDURE qryMMSItem_ListDiscontinuedItemsByEntity(IN entityID BIGINT, IN groupID BIGINT, IN vendorID BIGINT, IN searchTerm VARCHAR(255))
-- The store's items discontinued by now, of the group (0: any) and vendor (0: any), whose code or description holds the text.
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit, i.ItemGroupID AS GroupID, e.InUse, e.DiscontinueDate
FROM EntityItem e JOIN Item i ON i.ItemID = e.ItemID
WHERE e.EntityID = entityID AND e.DiscontinueDate <= NOW() AND (groupID = 0 OR i.ItemGroupID = groupID)
  AND (vendorID = 0 OR EXISTS (SELECT 1 FROM VendorEntityItem v WHERE v.VendorID = vendorID AND v.EntityID = e.EntityID AND v.ItemID = e.ItemID))
  AND (COALESCE(searchTerm, '') = '' OR i.ItemCode LIKE CONCAT('%', searchTerm, '%') OR i.Description LIKE CONCAT('%', searchTerm, '%'))
ORDER BY i.Description;
