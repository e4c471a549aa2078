CREATE PROCEDURE qryMMSItem_ListByDescriptionEntityForDDLBySupplier(IN entityID BIGINT, IN search VARCHAR(255), IN vendorID BIGINT, IN orderClassId INT)
-- The store's items that the vendor supplies it, whose description holds the text, of the order class given (0: any).
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit, i.ItemGroupID AS GroupID, e.InUse
FROM EntityItem e JOIN Item i ON i.ItemID = e.ItemID
WHERE e.EntityID = entityID AND i.Description LIKE CONCAT('%', search, '%') AND (orderClassId = 0 OR i.OrderClassID = orderClassId)
  AND EXISTS (SELECT 1 FROM VendorEntityItem v WHERE v.VendorID = vendorID AND v.EntityID = e.EntityID AND v.ItemID = e.ItemID)
ORDER BY i.Description;
