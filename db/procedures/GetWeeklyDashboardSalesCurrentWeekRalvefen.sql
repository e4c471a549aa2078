CREATE PROCEDURE GetWeeklyDashboardSalesCurrentWeekRalvefen(IN entityID BIGINT, IN endDate DATETIME)
-- the store's net sales and customers of each of the seven days to endDate
SELECT DATE(s.TransactionDate) AS TradingDate, SUM(s.NetSales) AS NetSales, SUM(s.CustomerCount) AS Customers
FROM TransactionSummary s WHERE s.EntityID = entityID AND s.TransactionDate >= DATE(endDate) - INTERVAL 6 DAY AND s.TransactionDate < DATE(endDate) + INTERVAL 1 DAY
GROUP BY TradingDate ORDER BY TradingDate;
