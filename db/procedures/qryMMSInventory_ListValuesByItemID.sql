CREATE PROCEDURE qryMMSInventory_ListValuesByItemID(IN entityID BIGINT, IN itemID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- The item's on hand at startDate, its movements and count variances up to endDate, and its on hand then.
SELECT entityID AS EntityID, itemID AS ItemID,
  COALESCE(SUM(CASE WHEN i.TransactionTime < startDate THEN i.Quantity END), 0) AS OpeningQty,
  COALESCE(SUM(CASE WHEN i.TransactionTime >= startDate AND i.TransactionType <> 'StockCount' THEN i.Quantity END), 0) AS MovementQty,
  COALESCE(SUM(CASE WHEN i.TransactionTime >= startDate AND i.TransactionType = 'StockCount' THEN i.Quantity END), 0) AS VarianceQty,
  COALESCE(SUM(CASE WHEN i.TransactionTime >= startDate AND i.TransactionType = 'StockCount' THEN i.Cost END), 0) AS VarianceCost,
  COALESCE(SUM(i.Quantity), 0) AS ClosingQty
FROM InventoryTransaction i
WHERE i.EntityID = entityID AND i.ItemID = itemID AND i.TransactionTime < endDate;
