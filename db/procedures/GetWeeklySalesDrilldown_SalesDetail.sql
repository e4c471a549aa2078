CREATE PROCEDURE GetWeeklySalesDrilldown_SalesDetail(IN entityID BIGINT, IN endDate DATETIME, IN customisation INT)
-- the store's sales (gross under customisation 1, else net) and customers of each of the seven days to endDate by service type
SELECT DATE(s.TransactionDate) AS TradingDate, s.InOutDel AS ServiceType, SUM(IF(customisation = 1, s.GrossSales, s.NetSales)) AS Sales, SUM(s.CustomerCount) AS Customers
FROM TransactionSummary s WHERE s.EntityID = entityID AND s.TransactionDate >= DATE(endDate) - INTERVAL 6 DAY AND s.TransactionDate < DATE(endDate) + INTERVAL 1 DAY
GROUP BY TradingDate, s.InOutDel ORDER BY TradingDate, s.InOutDel;
