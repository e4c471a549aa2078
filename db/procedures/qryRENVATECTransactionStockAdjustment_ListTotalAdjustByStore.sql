CREATE PROCEDURE qryRENVATECTransactionStockAdjustment_ListTotalAdjustByStore(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- The store's adjustments in the range (a date-only end takes its whole day), totalled by adjustment type.
SELECT a.AdjustType, SUM(a.StockAdjust_qty) AS TotalAdjustQty, SUM(a.StockAdjust_amt) AS TotalAdjustAmount
FROM TransactionStockAdjust a
WHERE a.EntityID = entityID AND a.ApplyDate >= startDate AND a.ApplyDate < IF(TIME(endDate) = '00:00:00', endDate + INTERVAL 1 DAY, endDate + INTERVAL 1 SECOND)
GROUP BY a.AdjustType
ORDER BY a.AdjustType;
