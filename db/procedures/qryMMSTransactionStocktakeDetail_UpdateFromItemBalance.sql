CREATE PROCEDURE qryMMSTransactionStocktakeDetail_UpdateFromItemBalance(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME)
-- The stocktake line of each item with a balance of the fiscal year in the dates gets its opening and closing on hand from the ledger
INSERT INTO TransactionStocktakeDetail (EntityID, ItemID, FiscalYear, StartDate, EndDate, OpeningQty, ClosingQty)
SELECT b.EntityID, b.ItemID, fiscalYear, startDate, endDate,
  IFNULL((SELECT SUM(t.Quantity) FROM InventoryTransaction t WHERE t.EntityID = b.EntityID AND t.ItemID = b.ItemID AND t.TransactionTime < startDate), 0),
  IFNULL((SELECT SUM(t.Quantity) FROM InventoryTransaction t WHERE t.EntityID = b.EntityID AND t.ItemID = b.ItemID AND t.TransactionTime < DATE(endDate) + INTERVAL 1 DAY), 0)
FROM (SELECT DISTINCT ib.EntityID, ib.ItemID FROM ItemBalance ib WHERE ib.EntityID = entityID AND ib.FiscalYear = fiscalYear AND ib.StartDate >= startDate AND ib.EndDate <= endDate) b
ON DUPLICATE KEY UPDATE FiscalYear = VALUES(FiscalYear), OpeningQty = VALUES(OpeningQty), ClosingQty = VALUES(ClosingQty);
