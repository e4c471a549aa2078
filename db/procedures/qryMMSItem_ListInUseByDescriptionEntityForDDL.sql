CREATE PROCEDURE qryMMSItem_ListInUseByDescriptionEntityForDDL(IN entityID BIGINT, IN search VARCHAR(255), IN orderClassId INT)
-- The store's items in use whose description holds the text, of the order class given (0: any).
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit, i.ItemGroupID AS GroupID, e.InUse
FROM EntityItem e JOIN Item i ON i.ItemID = e.ItemID
WHERE e.EntityID = entityID AND e.InUse AND i.Description LIKE CONCAT('%', search, '%') AND (orderClassId = 0 OR i.OrderClassID = orderClassId)
ORDER BY i.Description;
