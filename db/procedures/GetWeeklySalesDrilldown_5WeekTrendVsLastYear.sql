CREATE PROCEDURE GetWeeklySalesDrilldown_5WeekTrendVsLastYear(IN entityID BIGINT, IN endDate DATETIME, IN customisation INT)
-- the store's sales (gross under customisation 1, else net) of each of the five weeks to endDate beside the same week 52 weeks earlier
SELECT DATE(endDate) - INTERVAL (7 * w.n) DAY AS WeekEndingDate,
  SUM(IF(s.TransactionDate >= DATE(endDate) - INTERVAL (7 * w.n + 6) DAY, IF(customisation = 1, s.GrossSales, s.NetSales), 0)) AS Sales,
  SUM(IF(s.TransactionDate < DATE(endDate) - INTERVAL (7 * w.n + 6) DAY, IF(customisation = 1, s.GrossSales, s.NetSales), 0)) AS LastYearSales
FROM (SELECT 0 AS n UNION SELECT 1 UNION SELECT 2 UNION SELECT 3 UNION SELECT 4) w
LEFT JOIN TransactionSummary s ON s.EntityID = entityID
  AND ((s.TransactionDate >= DATE(endDate) - INTERVAL (7 * w.n + 6) DAY AND s.TransactionDate < DATE(endDate) - INTERVAL (7 * w.n - 1) DAY)
    OR (s.TransactionDate >= DATE(endDate) - INTERVAL (7 * w.n + 370) DAY AND s.TransactionDate < DATE(endDate) - INTERVAL (7 * w.n + 363) DAY))
GROUP BY w.n ORDER BY WeekEndingDate;
