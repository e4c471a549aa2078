CREATE PROCEDURE qryRENVATECBankingTransaction_CheckPettyCashExists(OUT `count` INT, IN transactionPettyCashID BIGINT)
SET `count` = (SELECT COUNT(*) FROM BankingTransaction t WHERE t.TransactionPettyCashID = transactionPettyCashID);
