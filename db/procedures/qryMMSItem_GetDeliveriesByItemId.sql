CREATE PROCEDURE qryMMSItem_GetDeliveriesByItemId(IN entityID BIGINT, IN itemID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- The store item's deliveries (purchases) in the range (a date-only end takes its whole day).
SELECT t.InventoryTransactionID, t.TransactionTime, t.Quantity AS Quantity, t.Amount, t.Cost, t.AuthorisedBy, t.Reason, i.StocktakeUnit1 AS StockTakeUnit1, i.StocktakeUnit1ID
FROM InventoryTransaction t LEFT JOIN Item i ON i.ItemID = t.ItemID
WHERE t.EntityID = entityID AND t.ItemID = itemID AND t.TransactionType IN ('Purchase') AND t.TransactionTime >= startDate
  AND t.TransactionTime < IF(TIME(endDate) = '00:00:00', endDate + INTERVAL 1 DAY, endDate + INTERVAL 1 SECOND)
ORDER BY t.TransactionTime, t.InventoryTransactionID;
