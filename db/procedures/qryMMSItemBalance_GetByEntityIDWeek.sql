CREATE PROCEDURE qryMMSItemBalance_GetByEntityIDWeek(IN itemId BIGINT, IN entityId BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME)
-- The item's balance for the week: its row, with the opening on hand, the week's movements by type and the closing on hand from the ledger.
SELECT b.*,
  COALESCE(SUM(CASE WHEN t.TransactionTime < b.StartDate THEN t.Quantity END), 0) AS OpeningQty,
  COALESCE(SUM(CASE WHEN t.TransactionTime >= b.StartDate AND t.TransactionType = 'Purchase' THEN t.Quantity END), 0) AS PurchaseQty,
  COALESCE(SUM(CASE WHEN t.TransactionTime >= b.StartDate AND t.TransactionType = 'Purchase' THEN t.Amount END), 0) AS PurchaseAmount,
  COALESCE(SUM(CASE WHEN t.TransactionTime >= b.StartDate AND t.TransactionType = 'PurchaseReturn' THEN -t.Quantity END), 0) AS ReturnQty,
  COALESCE(SUM(CASE WHEN t.TransactionTime >= b.StartDate AND t.TransactionType = 'Sale' THEN -t.Quantity END), 0) AS SalesQty,
  COALESCE(SUM(CASE WHEN t.TransactionTime >= b.StartDate AND t.TransactionType = 'Sale' THEN t.Amount END), 0) AS SalesAmount,
  COALESCE(SUM(CASE WHEN t.TransactionTime >= b.StartDate AND t.TransactionType = 'Waste' THEN -t.Quantity END), 0) AS WasteQty,
  COALESCE(SUM(CASE WHEN t.TransactionTime >= b.StartDate AND t.TransactionType = 'TransferIn' THEN t.Quantity END), 0) AS TransferInQty,
  COALESCE(SUM(CASE WHEN t.TransactionTime >= b.StartDate AND t.TransactionType = 'TransferOut' THEN -t.Quantity END), 0) AS TransferOutQty,
  COALESCE(SUM(CASE WHEN t.TransactionTime >= b.StartDate AND t.TransactionType = 'Production' THEN t.Quantity END), 0) AS ProductionQty,
  COALESCE(SUM(CASE WHEN t.TransactionTime >= b.StartDate AND t.TransactionType IN ('StockCount', 'CountAdjust') THEN t.Quantity END), 0) AS StockCountQty,
  COALESCE(SUM(t.Quantity), 0) AS Qty
FROM ItemBalance b
LEFT JOIN InventoryTransaction t ON t.EntityID = b.EntityID AND t.ItemID = b.ItemID AND t.TransactionTime < DATE(b.EndDate) + INTERVAL 1 DAY
WHERE b.ItemID = itemId AND b.EntityID = entityId AND b.FiscalYear = fiscalYear AND b.StartDate = startDate AND b.EndDate = endDate
GROUP BY b.ItemBalanceID;
