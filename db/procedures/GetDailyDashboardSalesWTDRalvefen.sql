CREATE PROCEDURE GetDailyDashboardSalesWTDRalvefen(IN entityID BIGINT, IN reportDate DATETIME)
-- the store's net sales and customers from the start of the period (week) holding reportDate to that day, beside the same days a year (52 weeks) earlier
SELECT p.iPeriodBegin_dt AS WeekStart, DATE(reportDate) AS ReportDate, SUM(IF(s.TransactionDate >= p.iPeriodBegin_dt, s.NetSales, 0)) AS NetSales,
  SUM(IF(s.TransactionDate >= p.iPeriodBegin_dt, s.CustomerCount, 0)) AS Customers, SUM(IF(s.TransactionDate < p.iPeriodBegin_dt, s.NetSales, 0)) AS LastYearNetSales
FROM PeriodDetail p JOIN TransactionSummary s ON s.EntityID = entityID AND (s.TransactionDate >= p.iPeriodBegin_dt AND s.TransactionDate < DATE(reportDate) + INTERVAL 1 DAY
    OR s.TransactionDate >= p.iPeriodBegin_dt - INTERVAL 364 DAY AND s.TransactionDate < DATE(reportDate) - INTERVAL 363 DAY)
WHERE DATE(reportDate) BETWEEN p.iPeriodBegin_dt AND p.iPeriodEnd_dt
GROUP BY p.PeriodDetailID, p.iPeriodBegin_dt;
