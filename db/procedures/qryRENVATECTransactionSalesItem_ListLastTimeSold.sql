CREATE PROCEDURE qryRENVATECTransactionSalesItem_ListLastTimeSold(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT t.SalesItemID, MAX(t.TransactionTime) AS LastTimeSold FROM TransactionSalesItem t
WHERE t.EntityID = entityID AND t.TransactionTime >= DATE(startDate) AND t.TransactionTime < DATE(endDate) + INTERVAL 1 DAY
GROUP BY t.SalesItemID ORDER BY t.SalesItemID;
