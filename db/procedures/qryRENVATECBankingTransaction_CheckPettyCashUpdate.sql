CREATE PROCEDURE qryRENVATECBankingTransaction_CheckPettyCashUpdate(IN transactionPettyCashID BIGINT, OUT `count` INT)
-- the petty cash deposit's transactions already taken into a banking
SET `count` = (SELECT COUNT(*) FROM BankingTransaction t WHERE t.TransactionPettyCashID = transactionPettyCashID AND t.BankingID IS NOT NULL);
