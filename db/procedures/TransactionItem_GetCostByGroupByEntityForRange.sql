CREATE PROCEDURE TransactionItem_GetCostByGroupByEntityForRange(IN entityId BIGINT, IN itemGroupIds TEXT, IN `Start` DATETIME, IN `End` DATETIME)
-- The cost of the stock the store's sales took between the open and close times, for the items of the item groups listed.
SELECT COALESCE(SUM(t.Cost), 0) FROM InventoryTransaction t JOIN Item i ON i.ItemID = t.ItemID
WHERE t.EntityID = entityId AND t.TransactionType = 'Sale' AND t.TransactionTime >= `Start` AND t.TransactionTime <= `End` AND FIND_IN_SET(i.ItemGroupID, itemGroupIds);
