CREATE PROCEDURE qryMMSItem_ListByGroupAvailableAcrossEntitiesForDDL(IN fromEntityID BIGINT, IN toEntityID BIGINT, IN itemGroupID BIGINT)
-- The group's items in use at both stores.
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit FROM Item i JOIN EntityItem f ON f.ItemID = i.ItemID JOIN EntityItem t ON t.ItemID = i.ItemID
WHERE i.ItemGroupID = itemGroupID AND f.EntityID = fromEntityID AND f.InUse AND t.EntityID = toEntityID AND t.InUse
ORDER BY i.Description;
