CREATE PROCEDURE GetWeeklySalesBrandPerformance_Category_ReportData(IN brandName VARCHAR(100), IN fiscalYear VARCHAR(10), IN periodNo INT)
-- the brand's stores' sales (excluding tax) by item sales category for the period, beside the same period a year earlier
SELECT t.ItemSalesCategoryID, SUM(IF(t.FiscalYear = fiscalYear, t.Quantity, 0)) AS Quantity, SUM(IF(t.FiscalYear = fiscalYear, t.Sales_Excl_GST, 0)) AS Sales,
  SUM(IF(t.FiscalYear = fiscalYear, 0, t.Sales_Excl_GST)) AS LastYearSales
FROM Brand b JOIN EntityBrand eb ON eb.BrandID = b.BrandID JOIN TransactionSales t ON t.EntityID = eb.EntityID
WHERE b.Brand = brandName AND t.FiscalYear IN (fiscalYear, fiscalYear - 1) AND t.PeriodNo = periodNo
GROUP BY t.ItemSalesCategoryID ORDER BY t.ItemSalesCategoryID;
