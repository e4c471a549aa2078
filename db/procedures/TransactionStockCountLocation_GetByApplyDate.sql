CREATE PROCEDURE TransactionStockCountLocation_GetByApplyDate(IN entityId BIGINT, IN dayOpen DATETIME, IN dayClose DATETIME)
SELECT l.TransactionStockCountLocationID AS StockCountLocationID, l.StockCountName, l.StockCountTypeID FROM TransactionStockCountLocation l
WHERE l.EntityID = entityId AND l.ApplyDate BETWEEN dayOpen AND dayClose ORDER BY l.ApplyDate;
