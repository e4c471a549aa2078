CREATE PROCEDURE GetWeeklySalesBrandPerformance_Store_ReportData(IN brandName VARCHAR(100), IN fiscalYear VARCHAR(10), IN periodNo INT)
-- each store of the brand: its net sales and customers of the period beside the same period a year earlier
SELECT s.EntityID, e.Entity, SUM(IF(s.FiscalYear = fiscalYear, s.NetSales, 0)) AS NetSales, SUM(IF(s.FiscalYear = fiscalYear, s.CustomerCount, 0)) AS Customers,
  SUM(IF(s.FiscalYear = fiscalYear, 0, s.NetSales)) AS LastYearNetSales
FROM Brand b JOIN EntityBrand eb ON eb.BrandID = b.BrandID JOIN TransactionSummary s ON s.EntityID = eb.EntityID LEFT JOIN Entity e ON e.EntityID = s.EntityID
WHERE b.Brand = brandName AND s.FiscalYear IN (fiscalYear, fiscalYear - 1) AND s.PeriodNo = periodNo
GROUP BY s.EntityID, e.Entity ORDER BY e.Entity;
