CREATE PROCEDURE qryRENVATECTransactionServiceTime_Update(IN transactionServiceTimeID BIGINT, IN value DECIMAL(19,4))
UPDATE TransactionServiceTime t SET t.Value = value WHERE t.TransactionServiceTimeID = transactionServiceTimeID;
