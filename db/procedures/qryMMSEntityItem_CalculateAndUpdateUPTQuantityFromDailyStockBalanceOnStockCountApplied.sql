CREATE PROCEDURE qryMMSEntityItem_CalculateAndUpdateUPTQuantityFromDailyStockBalanceOnStockCountApplied(IN entityId BIGINT, IN transactionStockCountId BIGINT)
-- The store's auto-calculated items of the stock count (all of them when no count is given): units used per thousand of net sales, the used units being each day's drop
-- in closing quantity from the day before, over the sales of those days
UPDATE EntityItem ei JOIN (
  SELECT u.ItemID, u.Used, (SELECT SUM(s.NetSales) FROM TransactionSummary s WHERE s.EntityID = entityId AND s.TransactionDate >= u.FirstDay AND s.TransactionDate < u.LastDay + INTERVAL 1 DAY) AS Sales
  FROM (SELECT b.ItemID, SUM(GREATEST(p.ClosingQty - b.ClosingQty, 0)) AS Used, MIN(b.BusinessDay) AS FirstDay, MAX(b.BusinessDay) AS LastDay
        FROM DailyStockBalance b JOIN DailyStockBalance p ON p.EntityID = b.EntityID AND p.ItemID = b.ItemID AND p.BusinessDay = b.BusinessDay - INTERVAL 1 DAY
        WHERE b.EntityID = entityId GROUP BY b.ItemID) u) x ON x.ItemID = ei.ItemID
SET ei.UPTQty = IFNULL(ROUND(1000 * x.Used / NULLIF(x.Sales, 0), 4), ei.UPTQty)
WHERE ei.EntityID = entityId AND ei.UPTAutoCalc
  AND (transactionStockCountId IS NULL OR ei.ItemID IN (SELECT d.ItemID FROM TransactionStockCountLocation c JOIN TransactionStockCountLocationDetail d ON d.TransactionStockCountLocationID = c.TransactionStockCountLocationID
                    WHERE c.TransactionStockCountLocationID = transactionStockCountId AND c.EntityID = entityId));
