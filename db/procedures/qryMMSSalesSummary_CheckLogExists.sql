CREATE PROCEDURE qryMMSSalesSummary_CheckLogExists(IN entityId TEXT, IN startDate DATETIME, IN endDate DATETIME)
-- entityId: one store's id or several separated by commas; the sales adjustments logged for their days of the range
SELECT l.* FROM SalesSummaryAdjustLog l
WHERE FIND_IN_SET(l.EntityID, REPLACE(entityId, ' ', '')) > 0 AND l.TransactionDate >= DATE(startDate) AND l.TransactionDate < DATE(endDate) + INTERVAL 1 DAY
ORDER BY l.EntityID, l.TransactionDate;
