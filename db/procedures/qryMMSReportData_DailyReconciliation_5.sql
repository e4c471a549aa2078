-- the store's key indicators of the business day: customers, average check, discounts and their share of sales
CREATE PROCEDURE qryMMSReportData_DailyReconciliation_5(IN entityID INT, IN dateValue DATETIME)
SELECT IFNULL(SUM(s.CustomerCount), 0) AS CustomerCount, ROUND(SUM(s.NetSales) / NULLIF(SUM(s.CustomerCount), 0), 2) AS AverageCheck,
  IFNULL(SUM(s.Discounts), 0) AS Discounts, ROUND(100 * SUM(s.Discounts) / NULLIF(SUM(s.GrossSales), 0), 2) AS DiscountPercent
FROM TransactionSummary s WHERE s.EntityID = entityID AND DATE(s.TransactionDate) = DATE(dateValue);
