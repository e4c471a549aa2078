CREATE PROCEDURE qryMMSTransactionPurchaseJournal_UpdateTransferOutFromItemBalance(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT)
-- The period's journal line of each item with a balance of the fiscal year in the dates gets the ledger's transfers out over the dates (quantity, and quantity at the cost posted)
INSERT INTO TransactionPurchaseJournal (EntityID, ItemID, FiscalYear, PeriodNo, StartDate, EndDate, TransferOutQty, TransferOutAmount)
SELECT b.EntityID, b.ItemID, fiscalYear, periodNo, startDate, endDate,
  IFNULL((SELECT SUM(-t.Quantity) FROM InventoryTransaction t WHERE t.EntityID = b.EntityID AND t.ItemID = b.ItemID AND t.TransactionType = 'TransferOut'
    AND t.TransactionTime >= startDate AND t.TransactionTime < DATE(endDate) + INTERVAL 1 DAY), 0),
  IFNULL((SELECT SUM(ABS(t.Quantity) * t.Cost) FROM InventoryTransaction t WHERE t.EntityID = b.EntityID AND t.ItemID = b.ItemID AND t.TransactionType = 'TransferOut'
    AND t.TransactionTime >= startDate AND t.TransactionTime < DATE(endDate) + INTERVAL 1 DAY), 0)
FROM (SELECT DISTINCT ib.EntityID, ib.ItemID FROM ItemBalance ib WHERE ib.EntityID = entityID AND ib.FiscalYear = fiscalYear AND ib.StartDate >= startDate AND ib.EndDate <= endDate) b
ON DUPLICATE KEY UPDATE StartDate = VALUES(StartDate), EndDate = VALUES(EndDate), TransferOutQty = VALUES(TransferOutQty), TransferOutAmount = VALUES(TransferOutAmount);
