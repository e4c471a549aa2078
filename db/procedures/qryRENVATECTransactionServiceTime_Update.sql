CREATE PROCEDURE qryRENVATECTransactionServiceTime_Update(IN transactionServiceTimeID BIGINT, IN value2 DECIMAL(19,4))
UPDATE TransactionServiceTime t SET t.Value = value2 WHERE t.TransactionServiceTimeID = transactionServiceTimeID;
