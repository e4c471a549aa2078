CREATE PROCEDURE qryRENVATECBankingTransaction_GetByTransactionCashDeposit(IN transactionCashDepositID BIGINT)
SELECT t.* FROM BankingTransaction t WHERE t.TransactionCashDepositID = transactionCashDepositID ORDER BY t.BankingTransactionID;
