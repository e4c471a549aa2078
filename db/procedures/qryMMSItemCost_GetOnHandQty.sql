CREATE PROCEDURE qryMMSItemCost_GetOnHandQty(IN entityID BIGINT, IN itemID BIGINT)
SELECT COALESCE(SUM(t.Quantity), 0) FROM InventoryTransaction t WHERE t.EntityID = entityID AND t.ItemID = itemID;
