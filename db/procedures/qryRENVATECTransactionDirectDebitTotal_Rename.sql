CREATE PROCEDURE qryRENVATECTransactionDirectDebitTotal_Rename(IN transactionDirectDebitTotalID BIGINT, IN title VARCHAR(100))
UPDATE TransactionDirectDebitTotal t SET t.Title = title WHERE t.TransactionDirectDebitTotalID = transactionDirectDebitTotalID;
