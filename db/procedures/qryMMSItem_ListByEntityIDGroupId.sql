CREATE PROCEDURE qryMMSItem_ListByEntityIDGroupId(IN entityID BIGINT, IN groupID BIGINT)
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit FROM EntityItem e JOIN Item i ON i.ItemID = e.ItemID
WHERE e.EntityID = entityID AND e.InUse AND i.ItemGroupID = groupID ORDER BY i.Description;
