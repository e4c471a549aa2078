CREATE PROCEDURE qryMMSUsageCost_GetTotalTheoreticalCost(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN itemGroupIds TEXT, IN itemSubGroupIds TEXT)
-- The cost of the stock the store's sales took in the range, for the items of the groups (or sub groups) listed.
SELECT SUM(t.Cost) FROM InventoryTransaction t JOIN Item i ON i.ItemID = t.ItemID
WHERE t.EntityID = entityId AND t.TransactionType = 'Sale' AND t.TransactionTime >= startDate AND t.TransactionTime <= endDate
  AND (FIND_IN_SET(i.ItemGroupID, itemGroupIds) OR FIND_IN_SET(i.ItemSubGroupID, itemSubGroupIds));
