CREATE PROCEDURE qryMMSBankingDeposit_GetTotalByBankingID(IN bankingID BIGINT)
SELECT d.BankingID, IFNULL(SUM(d.AmountDeposit), 0) AS AmountDeposit, IFNULL(SUM(d.ManualCashAmount), 0) AS ManualCashAmount, IFNULL(SUM(d.ManualCheckAmount), 0) AS ManualCheckAmount,
  IFNULL(SUM(d.AchAmount), 0) AS AchAmount, COUNT(*) AS NumberOfDeposits
FROM BankingDeposit d WHERE d.BankingID = bankingID AND NOT d.ExcludeFromBanking GROUP BY d.BankingID;
