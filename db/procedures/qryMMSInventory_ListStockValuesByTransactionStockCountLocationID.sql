CREATE PROCEDURE qryMMSInventory_ListStockValuesByTransactionStockCountLocationID(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN transactionStockCountLocationID BIGINT)
-- As qryMMSInventory_ListValuesByItemID, for each item of the stock count.
SELECT entityID AS EntityID, d.ItemID,
  COALESCE(SUM(CASE WHEN i.TransactionTime < startDate THEN i.Quantity END), 0) AS OpeningQty,
  COALESCE(SUM(CASE WHEN i.TransactionTime >= startDate AND i.TransactionType <> 'StockCount' THEN i.Quantity END), 0) AS MovementQty,
  COALESCE(SUM(CASE WHEN i.TransactionTime >= startDate AND i.TransactionType = 'StockCount' THEN i.Quantity END), 0) AS VarianceQty,
  COALESCE(SUM(CASE WHEN i.TransactionTime >= startDate AND i.TransactionType = 'StockCount' THEN i.Cost END), 0) AS VarianceCost,
  COALESCE(SUM(i.Quantity), 0) AS ClosingQty
FROM (SELECT DISTINCT t.ItemID FROM TransactionStockCountLocationDetail t WHERE t.TransactionStockCountLocationID = transactionStockCountLocationID) d
LEFT JOIN InventoryTransaction i ON i.EntityID = entityID AND i.ItemID = d.ItemID AND i.TransactionTime < endDate
GROUP BY d.ItemID ORDER BY d.ItemID;
