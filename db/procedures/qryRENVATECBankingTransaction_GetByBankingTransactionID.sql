CREATE PROCEDURE qryRENVATECBankingTransaction_GetByBankingTransactionID(IN bankingTransactionID BIGINT)
SELECT t.* FROM BankingTransaction t WHERE t.BankingTransactionID = bankingTransactionID;
