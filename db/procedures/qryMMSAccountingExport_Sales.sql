CREATE PROCEDURE qryMMSAccountingExport_Sales(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT t.EntityID, DATE(t.TransactionDate) AS TransactionDate, SUM(t.GrossSales) AS GrossSales, SUM(t.Discounts) AS Discounts, SUM(t.Tax) AS Tax, SUM(t.NetSales) AS NetSales
FROM TransactionSummary t
WHERE t.EntityID = entityID AND t.TransactionDate >= startDate AND t.TransactionDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY)
GROUP BY t.EntityID, DATE(t.TransactionDate)
ORDER BY DATE(t.TransactionDate);
