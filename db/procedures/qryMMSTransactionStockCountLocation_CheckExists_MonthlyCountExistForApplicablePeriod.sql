CREATE PROCEDURE qryMMSTransactionStockCountLocation_CheckExists_MonthlyCountExistForApplicablePeriod(IN entityID BIGINT, IN applicablePeriod DATETIME)
-- The store's monthly count (count type 4) counted for the fiscal period (ApplicablePeriod: its PeriodDetailID) that holds the date given; 0 when there is none
SELECT COALESCE(MIN(l.TransactionStockCountLocationID), 0)
FROM TransactionStockCountLocation l JOIN PeriodDetail p ON p.PeriodDetailID = l.ApplicablePeriod
WHERE l.EntityID = entityID AND l.StockCountTypeID = 4 AND applicablePeriod >= p.iPeriodBegin_dt AND applicablePeriod < p.iPeriodEnd_dt + INTERVAL 1 DAY;
