CREATE PROCEDURE GetWeeklySalesBrandPerformance_Store_Summary_ReportData(IN brandName VARCHAR(100), IN fiscalYear VARCHAR(10), IN periodNo INT)
-- the brand's stores together: how many traded, their net sales of the period and of the same period a year earlier
SELECT b.Brand, COUNT(DISTINCT IF(s.FiscalYear = fiscalYear, s.EntityID, NULL)) AS Stores, SUM(IF(s.FiscalYear = fiscalYear, s.NetSales, 0)) AS NetSales,
  SUM(IF(s.FiscalYear = fiscalYear, 0, s.NetSales)) AS LastYearNetSales
FROM Brand b JOIN EntityBrand eb ON eb.BrandID = b.BrandID JOIN TransactionSummary s ON s.EntityID = eb.EntityID AND s.FiscalYear IN (fiscalYear, fiscalYear - 1) AND s.PeriodNo = periodNo
WHERE b.Brand = brandName GROUP BY b.Brand;
