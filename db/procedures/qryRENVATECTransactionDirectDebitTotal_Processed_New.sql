CREATE PROCEDURE qryRENVATECTransactionDirectDebitTotal_Processed_New(IN transactionDirectDebitTotalID BIGINT, IN fileName VARCHAR(255), IN approved BIGINT, IN processed BIGINT)
UPDATE TransactionDirectDebitTotal t SET t.FileName = fileName, t.Approved = approved, t.Processed = processed WHERE t.TransactionDirectDebitTotalID = transactionDirectDebitTotalID;
