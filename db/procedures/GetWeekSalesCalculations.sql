CREATE PROCEDURE GetWeekSalesCalculations(IN tradingDate DATETIME, IN useNet INT)
-- each store's sales (net when useNet is 1, else gross) and customers of the seven days to the trading date, and its average day
SELECT s.EntityID, SUM(IF(useNet = 1, s.NetSales, s.GrossSales)) AS WeekSales, SUM(s.CustomerCount) AS Customers,
  SUM(IF(useNet = 1, s.NetSales, s.GrossSales)) / COUNT(DISTINCT DATE(s.TransactionDate)) AS AverageDaySales
FROM TransactionSummary s WHERE s.TransactionDate >= DATE(tradingDate) - INTERVAL 6 DAY AND s.TransactionDate < DATE(tradingDate) + INTERVAL 1 DAY
GROUP BY s.EntityID ORDER BY s.EntityID;
