CREATE PROCEDURE qryMMSSalesSummary_ListByEntityDateRange(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- one row a trading day of the range
SELECT s.EntityID, DATE(s.TransactionDate) AS TransactionDate, SUM(s.GrossSales) AS GrossSales, SUM(s.Tax) AS Tax, SUM(s.NetSales) AS NetSales, SUM(s.Discounts) AS Discounts, CAST(SUM(s.CustomerCount) AS SIGNED) AS CustomerCount
FROM TransactionSummary s WHERE s.EntityID = entityId AND s.TransactionDate >= DATE(startDate) AND s.TransactionDate < DATE(endDate) + INTERVAL 1 DAY
GROUP BY s.EntityID, DATE(s.TransactionDate) ORDER BY DATE(s.TransactionDate);
