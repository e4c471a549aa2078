-- the store's business day per cashier and register: takings, deposits by kind and cash over
CREATE PROCEDURE qryMMSReportData_DailyReconciliation_2(IN entityID INT, IN dateValue DATETIME)
SELECT d.ClerkID, d.ClerkName, d.RegisterNumber, SUM(d.RegisterSales) AS RegisterSales, SUM(d.CashDeposit) AS CashDeposit, SUM(d.CheckDeposit) AS CheckDeposit,
  SUM(d.EFTPOS) AS EFTPOS, SUM(d.Amt_Skims) AS Skims, SUM(d.CashOver) AS CashOver
FROM TransactionCashDeposit d WHERE d.EntityID = entityID AND DATE(d.BusinessDay) = DATE(dateValue)
GROUP BY d.ClerkID, d.ClerkName, d.RegisterNumber ORDER BY d.ClerkName, d.RegisterNumber;
