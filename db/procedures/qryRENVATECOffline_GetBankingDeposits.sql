CREATE PROCEDURE qryRENVATECOffline_GetBankingDeposits(IN bankingID BIGINT)
SELECT d.* FROM BankingDeposit d WHERE d.BankingID = bankingID ORDER BY d.BankingDepositID;
