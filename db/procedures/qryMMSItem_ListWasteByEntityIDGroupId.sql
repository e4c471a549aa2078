CREATE PROCEDURE qryMMSItem_ListWasteByEntityIDGroupId(IN entityID BIGINT, IN groupID BIGINT)
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit FROM EntityItem e JOIN Item i ON i.ItemID = e.ItemID
WHERE e.EntityID = entityID AND e.InUse AND e.Waste AND i.ItemGroupID = groupID ORDER BY i.Description;
