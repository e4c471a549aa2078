CREATE PROCEDURE GetWeeklyDashboardSalesTopRalvefen(IN entityID BIGINT, IN endDate DATETIME)
-- the store's sales and customers of the seven days to endDate, beside the same days a year (52 weeks) earlier
SELECT DATE(endDate) AS WeekEndingDate, SUM(IF(s.TransactionDate >= DATE(endDate) - INTERVAL 6 DAY, s.NetSales, 0)) AS NetSales,
  SUM(IF(s.TransactionDate >= DATE(endDate) - INTERVAL 6 DAY, s.CustomerCount, 0)) AS Customers, SUM(IF(s.TransactionDate < DATE(endDate) - INTERVAL 6 DAY, s.NetSales, 0)) AS LastYearNetSales
FROM TransactionSummary s
WHERE s.EntityID = entityID AND (s.TransactionDate >= DATE(endDate) - INTERVAL 6 DAY AND s.TransactionDate < DATE(endDate) + INTERVAL 1 DAY
  OR s.TransactionDate >= DATE(endDate) - INTERVAL 370 DAY AND s.TransactionDate < DATE(endDate) - INTERVAL 363 DAY)
HAVING COUNT(*) > 0;
