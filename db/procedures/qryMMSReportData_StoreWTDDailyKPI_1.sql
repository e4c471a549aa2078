-- each day of the store's fiscal week: net sales, labour hours and cost, labour percent and sales per labour hour
CREATE PROCEDURE qryMMSReportData_StoreWTDDailyKPI_1(IN entityId INT, IN fiscalYear VARCHAR(10), IN periodNo INT)
SELECT d.TradingDay, d.NetSales, d.LabourHours, d.LabourCost, ROUND(100 * d.LabourCost / NULLIF(d.NetSales, 0), 2) AS LabourPercent,
  ROUND(d.NetSales / NULLIF(d.LabourHours, 0), 2) AS SalesPerLabourHour
FROM (SELECT k.TradingDay,
        (SELECT IFNULL(SUM(s.NetSales), 0) FROM TransactionSummary s WHERE s.EntityID = entityId AND DATE(s.TransactionDate) = k.TradingDay) AS NetSales,
        (SELECT IFNULL(SUM(l.Hours), 0) FROM LabourPay l WHERE l.EntityID = entityId AND DATE(l.TradingDay) = k.TradingDay) AS LabourHours,
        (SELECT IFNULL(SUM(l.ActualCost), 0) FROM LabourPay l WHERE l.EntityID = entityId AND DATE(l.TradingDay) = k.TradingDay) AS LabourCost
      FROM (SELECT DATE(p.iPeriodBegin_dt) + INTERVAL n.n DAY AS TradingDay FROM PeriodDetail p
            JOIN (SELECT 0 n UNION SELECT 1 UNION SELECT 2 UNION SELECT 3 UNION SELECT 4 UNION SELECT 5 UNION SELECT 6) n ON DATE(p.iPeriodBegin_dt) + INTERVAL n.n DAY <= DATE(p.iPeriodEnd_dt)
            WHERE p.sFiscalyear = fiscalYear AND p.PeriodNo = periodNo) k) d
ORDER BY d.TradingDay;
