-- the store's business day reconciled: net sales, the registers' takings and deposits, cash over and what was banked
CREATE PROCEDURE qryMMSReportData_DailyReconciliation_1B(IN entityID INT, IN dateValue DATETIME)
SELECT DATE(dateValue) AS BusinessDay,
  (SELECT IFNULL(SUM(s.NetSales), 0) FROM TransactionSummary s WHERE s.EntityID = entityID AND DATE(s.TransactionDate) = DATE(dateValue)) AS NetSales,
  IFNULL(SUM(d.RegisterSales), 0) AS RegisterSales, IFNULL(SUM(d.CashDeposit + d.CheckDeposit + d.EFTPOS), 0) AS Deposited, IFNULL(SUM(d.CashOver), 0) AS CashOver,
  (SELECT IFNULL(SUM(b.ActualDepositTotal), 0) FROM Banking b WHERE b.EntityID = entityID AND DATE(b.TransactionDate) = DATE(dateValue)) AS Banked
FROM TransactionCashDeposit d WHERE d.EntityID = entityID AND DATE(d.BusinessDay) = DATE(dateValue);
