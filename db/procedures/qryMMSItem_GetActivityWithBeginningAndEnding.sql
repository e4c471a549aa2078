CREATE PROCEDURE qryMMSItem_GetActivityWithBeginningAndEnding(IN entityID BIGINT, IN itemID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- The store item's on hand at the start, each movement in the range (a date-only end takes its whole day), and the on hand at the end; the on hand's cost takes each row's cost with its quantity's sign (outgoing rows keep a positive cost).
SELECT a.ActivityType, a.TransactionTime, a.Quantity, a.Cost, i.StocktakeUnit1 AS StockTakeUnit1, i.StocktakeUnit1ID
FROM (
  SELECT 0 AS Seq, 'Beginning' AS ActivityType, startDate AS TransactionTime, COALESCE(SUM(t.Quantity), 0) AS Quantity, COALESCE(SUM(SIGN(t.Quantity) * ABS(t.Cost)), 0) AS Cost, 0 AS RowID
  FROM InventoryTransaction t WHERE t.EntityID = entityID AND t.ItemID = itemID AND t.TransactionTime < startDate
  UNION ALL
  SELECT 1, t.TransactionType, t.TransactionTime, t.Quantity, t.Cost, t.InventoryTransactionID
  FROM InventoryTransaction t WHERE t.EntityID = entityID AND t.ItemID = itemID AND t.TransactionTime >= startDate
    AND t.TransactionTime < IF(TIME(endDate) = '00:00:00', endDate + INTERVAL 1 DAY, endDate + INTERVAL 1 SECOND)
  UNION ALL
  SELECT 2, 'Ending', endDate, COALESCE(SUM(t.Quantity), 0), COALESCE(SUM(SIGN(t.Quantity) * ABS(t.Cost)), 0), 0
  FROM InventoryTransaction t WHERE t.EntityID = entityID AND t.ItemID = itemID
    AND t.TransactionTime < IF(TIME(endDate) = '00:00:00', endDate + INTERVAL 1 DAY, endDate + INTERVAL 1 SECOND)
) a LEFT JOIN Item i ON i.ItemID = itemID
ORDER BY a.Seq, a.TransactionTime, a.RowID;
