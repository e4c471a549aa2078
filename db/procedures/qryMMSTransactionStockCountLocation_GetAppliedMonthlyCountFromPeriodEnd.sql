CREATE PROCEDURE qryMMSTransactionStockCountLocation_GetAppliedMonthlyCountFromPeriodEnd(IN entityID BIGINT, IN periodEnd DATETIME, IN daysFromEndOfPeriod INT)
-- The store's applied monthly count (count type 4) applying within the days given of the period's end, the nearest first.
SELECT l.* FROM TransactionStockCountLocation l
WHERE l.EntityID = entityID AND l.StockCountTypeID = 4 AND l.Status = 'Applied' AND ABS(DATEDIFF(l.ApplyDate, periodEnd)) <= daysFromEndOfPeriod
ORDER BY ABS(TIMESTAMPDIFF(SECOND, l.ApplyDate, periodEnd)), l.TransactionStockCountLocationID;
