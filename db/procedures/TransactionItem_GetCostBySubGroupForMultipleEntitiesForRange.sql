CREATE PROCEDURE TransactionItem_GetCostBySubGroupForMultipleEntitiesForRange(IN entityIdList TEXT, IN itemGroupIds TEXT, IN `Start` DATETIME, IN `End` DATETIME)
-- Each listed store's cost of the stock that its POS sales used on the days of the range, for the items of the item subgroups listed.
SELECT t.EntityID, SUM(t.InventoryCost) FROM TransactionItem t JOIN Item i ON i.ItemID = t.ItemID
WHERE FIND_IN_SET(t.EntityID, entityIdList) AND DATE(t.TransactionTime) BETWEEN DATE(`Start`) AND DATE(`End`) AND FIND_IN_SET(i.ItemSubGroupID, itemGroupIds)
GROUP BY t.EntityID;
