CREATE PROCEDURE qryRENVATECTransactionSotckAdjust_ListTotalAdjustPercentByStore(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- Each adjustment type's share (percent) of the store's adjustment amount in the range (a date-only end takes its whole day).
SELECT a.AdjustType, SUM(a.StockAdjust_amt) AS TotalAdjustAmount,
  100 * SUM(a.StockAdjust_amt) / NULLIF((SELECT SUM(x.StockAdjust_amt) FROM TransactionStockAdjust x
    WHERE x.EntityID = entityID AND x.ApplyDate >= startDate AND x.ApplyDate < IF(TIME(endDate) = '00:00:00', endDate + INTERVAL 1 DAY, endDate + INTERVAL 1 SECOND)), 0) AS AdjustPercent
FROM TransactionStockAdjust a
WHERE a.EntityID = entityID AND a.ApplyDate >= startDate AND a.ApplyDate < IF(TIME(endDate) = '00:00:00', endDate + INTERVAL 1 DAY, endDate + INTERVAL 1 SECOND)
GROUP BY a.AdjustType
ORDER BY a.AdjustType;
