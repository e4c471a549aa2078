-- the store's banking of the type for the business day: expected and actual deposit, their variance and the bags deposited
CREATE PROCEDURE qryMMSReportData_DailyReconciliation_8(IN entityID INT, IN dateValue DATETIME, IN bankingTypeID INT)
SELECT b.BankingID, b.BankingTypeID, b.ExpectedDepositTotal, b.ActualDepositTotal, b.ActualDepositTotal - b.ExpectedDepositTotal AS Variance,
  COUNT(d.BankingDepositID) AS Deposits, IFNULL(SUM(d.AmountDeposit), 0) AS AmountDeposited
FROM Banking b LEFT JOIN BankingDeposit d ON d.BankingID = b.BankingID
WHERE b.EntityID = entityID AND DATE(b.TransactionDate) = DATE(dateValue) AND b.BankingTypeID = bankingTypeID
GROUP BY b.BankingID, b.BankingTypeID, b.ExpectedDepositTotal, b.ActualDepositTotal ORDER BY b.BankingID;
