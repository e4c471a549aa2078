-- the weekly summary's drivers of the store's fiscal period: sales, customers, average check and discounts
CREATE PROCEDURE qryRENVATECReportData_WeeklyDMR(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN periodNo INT)
SELECT p.sFiscalyear AS FiscalYear, p.PeriodNo, p.iPeriodBegin_dt, p.iPeriodEnd_dt, SUM(s.NetSales) AS NetSales, SUM(s.CustomerCount) AS CustomerCount,
  ROUND(SUM(s.NetSales) / NULLIF(SUM(s.CustomerCount), 0), 2) AS AverageCheck, SUM(s.Discounts) AS Discounts,
  ROUND(100 * SUM(s.Discounts) / NULLIF(SUM(s.GrossSales), 0), 2) AS DiscountPercent
FROM PeriodDetail p LEFT JOIN TransactionSummary s ON s.EntityID = entityID AND s.TransactionDate >= p.iPeriodBegin_dt AND s.TransactionDate < p.iPeriodEnd_dt + INTERVAL 1 DAY
WHERE p.sFiscalyear = fiscalYear AND p.PeriodNo = periodNo
GROUP BY p.sFiscalyear, p.PeriodNo, p.iPeriodBegin_dt, p.iPeriodEnd_dt;
