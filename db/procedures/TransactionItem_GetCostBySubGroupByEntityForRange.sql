CREATE PROCEDURE TransactionItem_GetCostBySubGroupByEntityForRange(IN entityId BIGINT, IN itemGroupIds TEXT, IN `Start` DATETIME, IN `End` DATETIME)
-- The cost of the stock that the store's POS sales used between the open and close times, for the items of the item subgroups listed.
SELECT COALESCE(SUM(t.InventoryCost), 0) FROM TransactionItem t JOIN Item i ON i.ItemID = t.ItemID
WHERE t.EntityID = entityId AND t.TransactionTime >= `Start` AND t.TransactionTime <= `End` AND FIND_IN_SET(i.ItemSubGroupID, itemGroupIds);
