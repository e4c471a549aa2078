CREATE PROCEDURE qryMMSItem_ListInUseByGroupIDEntityForDDL(IN entityID BIGINT, IN groupID BIGINT, IN orderClassId INT)
-- The store's items in use of the group, of the order class given (0: any).
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit, i.ItemGroupID AS GroupID, e.InUse
FROM EntityItem e JOIN Item i ON i.ItemID = e.ItemID
WHERE e.EntityID = entityID AND e.InUse AND i.ItemGroupID = groupID AND (orderClassId = 0 OR i.OrderClassID = orderClassId)
ORDER BY i.Description;
