CREATE PROCEDURE qryMMSTransactionStockCountLocation_PeriodStockCount(IN entityID BIGINT, IN businessDate DATETIME)
-- The store's monthly counts (count type 4) applying in the fiscal period of the business date, the latest first
SELECT l.* FROM TransactionStockCountLocation l JOIN PeriodDetail p ON businessDate >= p.iPeriodBegin_dt AND businessDate < p.iPeriodEnd_dt + INTERVAL 1 DAY
WHERE l.EntityID = entityID AND l.StockCountTypeID = 4 AND l.ApplyDate >= p.iPeriodBegin_dt AND l.ApplyDate < p.iPeriodEnd_dt + INTERVAL 1 DAY
ORDER BY l.ApplyDate DESC, l.TransactionStockCountLocationID DESC;
