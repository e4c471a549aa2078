CREATE PROCEDURE qryRENVATECBankingTransaction_SelectForHeadOffice(IN bankingID BIGINT)
SELECT t.* FROM BankingTransaction t WHERE t.BankingID = bankingID ORDER BY t.TransactionDate, t.BankingTransactionID;
