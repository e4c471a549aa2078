CREATE PROCEDURE qryMMSTransactionStockCount_ListVarianceExceedTolerance(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN toleranceCount INT, IN stockCountType INT)
-- Applied counts of the type in the range with an item whose variance is more than toleranceCount
-- percent of the on hand expected at its count.
SELECT l.TransactionStockCountLocationID AS StockCountLocationID, l.StockCountName
FROM TransactionStockCountLocation l
WHERE l.EntityID = entityId AND l.StockCountTypeID = stockCountType AND l.Status = 'Applied'
  AND l.ApplyDate >= startDate AND l.ApplyDate < endDate + INTERVAL 1 DAY
  AND EXISTS (SELECT 1 FROM TransactionStockCountLocationDetail d
              JOIN InventoryTransaction c ON c.EntityID = l.EntityID AND c.ItemID = d.ItemID AND c.TransactionType = 'StockCount'
                AND c.TransactionTime = COALESCE(d.CountTime, l.ApplyDate)
              WHERE d.TransactionStockCountLocationID = l.TransactionStockCountLocationID
                AND ABS(c.Quantity) * 100 > toleranceCount * ABS(c.InventoryQty - c.Quantity))
ORDER BY l.ApplyDate;
