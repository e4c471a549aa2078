CREATE PROCEDURE GetWeeklySalesDrilldownTotals(IN entityID BIGINT, IN endDate DATETIME, IN customisation INT)
-- the store's sales (gross under customisation 1, else net) and customers of the seven days to endDate by service type (in, out, delivery)
SELECT s.InOutDel AS ServiceType, SUM(IF(customisation = 1, s.GrossSales, s.NetSales)) AS Sales, SUM(s.CustomerCount) AS Customers
FROM TransactionSummary s WHERE s.EntityID = entityID AND s.TransactionDate >= DATE(endDate) - INTERVAL 6 DAY AND s.TransactionDate < DATE(endDate) + INTERVAL 1 DAY
GROUP BY s.InOutDel ORDER BY s.InOutDel;
