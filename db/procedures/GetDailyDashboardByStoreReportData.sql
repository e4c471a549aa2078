CREATE PROCEDURE GetDailyDashboardByStoreReportData(IN entitiesString TEXT, IN reportDate DATETIME)
-- each chosen store's sales and customers of the day, beside the same weekday a year (52 weeks) earlier
SELECT e.EntityID, e.Entity AS EntityName, e.Entity AS StoreName, DATE(reportDate) AS ReportDate,
  SUM(IF(DATE(s.TransactionDate) = DATE(reportDate), s.NetSales, 0)) AS NetSales, SUM(IF(DATE(s.TransactionDate) = DATE(reportDate), s.CustomerCount, 0)) AS Customers,
  SUM(IF(DATE(s.TransactionDate) = DATE(reportDate), 0, s.NetSales)) AS LastYearNetSales
FROM Entity e LEFT JOIN TransactionSummary s ON s.EntityID = e.EntityID AND DATE(s.TransactionDate) IN (DATE(reportDate), DATE(reportDate) - INTERVAL 364 DAY)
WHERE LOCATE(CONCAT('&[', e.EntityID, ']'), entitiesString)
GROUP BY e.EntityID, e.Entity ORDER BY e.Entity;
