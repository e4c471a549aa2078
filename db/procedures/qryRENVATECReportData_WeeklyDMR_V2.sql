DELIMITER //
-- the weekly summary's drivers of the store's fiscal period, each with the same period of the fiscal year before and the change in percent
CREATE PROCEDURE qryRENVATECReportData_WeeklyDMR_V2(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN periodNo INT)
BEGIN
  DECLARE lastYear VARCHAR(10);
  SELECT l.sFiscalyear INTO lastYear FROM PeriodDetail l
  WHERE l.iPeriodBegin_dt < (SELECT MIN(y.iPeriodBegin_dt) FROM PeriodDetail y WHERE y.sFiscalyear = fiscalYear) ORDER BY l.iPeriodBegin_dt DESC LIMIT 1;
  SELECT d.*, ROUND(100 * (d.NetSales - d.LastYearNetSales) / NULLIF(d.LastYearNetSales, 0), 2) AS NetSalesChangePercent,
    ROUND(100 * (d.CustomerCount - d.LastYearCustomerCount) / NULLIF(d.LastYearCustomerCount, 0), 2) AS CustomerCountChangePercent,
    ROUND(100 * (d.AverageCheck - d.LastYearAverageCheck) / NULLIF(d.LastYearAverageCheck, 0), 2) AS AverageCheckChangePercent
  FROM (SELECT p.sFiscalyear AS FiscalYear, p.PeriodNo, p.iPeriodBegin_dt, p.iPeriodEnd_dt,
          SUM(IF(s.TransactionDate >= p.iPeriodBegin_dt, s.NetSales, 0)) AS NetSales, SUM(IF(s.TransactionDate >= p.iPeriodBegin_dt, s.CustomerCount, 0)) AS CustomerCount,
          ROUND(SUM(IF(s.TransactionDate >= p.iPeriodBegin_dt, s.NetSales, 0)) / NULLIF(SUM(IF(s.TransactionDate >= p.iPeriodBegin_dt, s.CustomerCount, 0)), 0), 2) AS AverageCheck,
          SUM(IF(s.TransactionDate >= p.iPeriodBegin_dt, 0, s.NetSales)) AS LastYearNetSales, SUM(IF(s.TransactionDate >= p.iPeriodBegin_dt, 0, s.CustomerCount)) AS LastYearCustomerCount,
          ROUND(SUM(IF(s.TransactionDate >= p.iPeriodBegin_dt, 0, s.NetSales)) / NULLIF(SUM(IF(s.TransactionDate >= p.iPeriodBegin_dt, 0, s.CustomerCount)), 0), 2) AS LastYearAverageCheck
        FROM PeriodDetail p LEFT JOIN PeriodDetail l ON l.sFiscalyear = lastYear AND l.PeriodNo = p.PeriodNo
        LEFT JOIN TransactionSummary s ON s.EntityID = entityID
          AND ((s.TransactionDate >= p.iPeriodBegin_dt AND s.TransactionDate < p.iPeriodEnd_dt + INTERVAL 1 DAY) OR (s.TransactionDate >= l.iPeriodBegin_dt AND s.TransactionDate < l.iPeriodEnd_dt + INTERVAL 1 DAY))
        WHERE p.sFiscalyear = fiscalYear AND p.PeriodNo = periodNo
        GROUP BY p.sFiscalyear, p.PeriodNo, p.iPeriodBegin_dt, p.iPeriodEnd_dt) d;
END//
DELIMITER ;
