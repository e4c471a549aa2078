-- the store's transactions of the business day, totalled
CREATE PROCEDURE qryMMSReportData_DailyReconciliation_3B(IN entityID INT, IN dateValue DATETIME)
SELECT COUNT(*) AS Transactions, IFNULL(SUM(s.GrossSales), 0) AS GrossSales, IFNULL(SUM(s.Tax), 0) AS Tax, IFNULL(SUM(s.NetSales), 0) AS NetSales,
  IFNULL(SUM(s.Discounts), 0) AS Discounts, IFNULL(SUM(s.CustomerCount), 0) AS CustomerCount
FROM TransactionSummary s WHERE s.EntityID = entityID AND DATE(s.TransactionDate) = DATE(dateValue);
