CREATE PROCEDURE qryRENVATECBankingDeposit_ListByBankingID(IN bankingID BIGINT)
SELECT d.* FROM BankingDeposit d WHERE d.BankingID = bankingID AND NOT d.ExcludeFromBanking ORDER BY d.TransactionDate, d.BankingDepositID;
