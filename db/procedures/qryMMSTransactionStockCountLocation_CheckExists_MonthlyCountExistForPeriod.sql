CREATE PROCEDURE qryMMSTransactionStockCountLocation_CheckExists_MonthlyCountExistForPeriod(IN entityID BIGINT, IN applyDate DATETIME)
-- The store's monthly count (count type 4) applying in the fiscal period of the date given; 0 when there is none.
SELECT COALESCE(MIN(l.TransactionStockCountLocationID), 0)
FROM TransactionStockCountLocation l JOIN PeriodDetail p ON applyDate >= p.iPeriodBegin_dt AND applyDate < p.iPeriodEnd_dt + INTERVAL 1 DAY
WHERE l.EntityID = entityID AND l.StockCountTypeID = 4 AND l.ApplyDate >= p.iPeriodBegin_dt AND l.ApplyDate < p.iPeriodEnd_dt + INTERVAL 1 DAY;
