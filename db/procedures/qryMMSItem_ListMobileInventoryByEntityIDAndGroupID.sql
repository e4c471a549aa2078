CREATE PROCEDURE qryMMSItem_ListMobileInventoryByEntityIDAndGroupID(IN entityID BIGINT, IN groupID BIGINT)
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit, i.StocktakeUnit1 AS StockTakeUnit1, e.StocktakeUnit1ID, i.ItemGroupID AS GroupID
FROM EntityItem e JOIN Item i ON i.ItemID = e.ItemID WHERE e.EntityID = entityID AND e.InUse AND i.ItemGroupID = groupID ORDER BY i.Description;
