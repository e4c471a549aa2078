CREATE PROCEDURE qryRENVATECOffline_GetBankingTransactionsByFloatCount(IN bankingFloatCountID BIGINT)
SELECT t.* FROM BankingTransaction t WHERE t.BankingFloatCountID = bankingFloatCountID ORDER BY t.TransactionDate, t.BankingTransactionID;
