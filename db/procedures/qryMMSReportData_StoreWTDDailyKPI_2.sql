-- the store's fiscal week to date, day by day: net sales, labour hours and cost so far and the labour percent so far
CREATE PROCEDURE qryMMSReportData_StoreWTDDailyKPI_2(IN entityId INT, IN fiscalYear VARCHAR(10), IN periodNo INT)
SELECT k.TradingDay,
  (SELECT IFNULL(SUM(s.NetSales), 0) FROM TransactionSummary s WHERE s.EntityID = entityId AND s.TransactionDate >= k.WeekStart AND s.TransactionDate < k.TradingDay + INTERVAL 1 DAY) AS NetSalesToDate,
  (SELECT IFNULL(SUM(l.Hours), 0) FROM LabourPay l WHERE l.EntityID = entityId AND l.TradingDay >= k.WeekStart AND l.TradingDay < k.TradingDay + INTERVAL 1 DAY) AS LabourHoursToDate,
  (SELECT IFNULL(SUM(l.ActualCost), 0) FROM LabourPay l WHERE l.EntityID = entityId AND l.TradingDay >= k.WeekStart AND l.TradingDay < k.TradingDay + INTERVAL 1 DAY) AS LabourCostToDate,
  ROUND(100 * (SELECT SUM(l.ActualCost) FROM LabourPay l WHERE l.EntityID = entityId AND l.TradingDay >= k.WeekStart AND l.TradingDay < k.TradingDay + INTERVAL 1 DAY)
    / NULLIF((SELECT SUM(s.NetSales) FROM TransactionSummary s WHERE s.EntityID = entityId AND s.TransactionDate >= k.WeekStart AND s.TransactionDate < k.TradingDay + INTERVAL 1 DAY), 0), 2) AS LabourPercentToDate
FROM (SELECT DATE(p.iPeriodBegin_dt) AS WeekStart, DATE(p.iPeriodBegin_dt) + INTERVAL n.n DAY AS TradingDay FROM PeriodDetail p
      JOIN (SELECT 0 n UNION SELECT 1 UNION SELECT 2 UNION SELECT 3 UNION SELECT 4 UNION SELECT 5 UNION SELECT 6) n ON DATE(p.iPeriodBegin_dt) + INTERVAL n.n DAY <= DATE(p.iPeriodEnd_dt)
      WHERE p.sFiscalyear = fiscalYear AND p.PeriodNo = periodNo) k
ORDER BY k.TradingDay;
