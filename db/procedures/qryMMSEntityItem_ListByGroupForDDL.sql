-- the item group's inventory items that the store has, for a drop-down
CREATE PROCEDURE qryMMSEntityItem_ListByGroupForDDL(IN entityID BIGINT, IN groupID BIGINT)
  SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit FROM Item i JOIN EntityItem e ON e.ItemID = i.ItemID AND e.EntityID = entityID
  WHERE i.ItemGroupID = groupID ORDER BY i.Description, i.ItemID;
