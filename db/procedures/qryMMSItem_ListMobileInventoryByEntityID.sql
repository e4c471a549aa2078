CREATE PROCEDURE qryMMSItem_ListMobileInventoryByEntityID(IN entityID BIGINT)
SELECT i.ItemID, i.ItemCode, i.Description, i.InventoryUnit, i.StocktakeUnit1 AS StockTakeUnit1, e.StocktakeUnit1ID, i.ItemGroupID AS GroupID
FROM EntityItem e JOIN Item i ON i.ItemID = e.ItemID WHERE e.EntityID = entityID AND e.InUse ORDER BY i.Description;
