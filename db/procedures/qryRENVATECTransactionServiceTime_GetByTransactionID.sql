CREATE PROCEDURE qryRENVATECTransactionServiceTime_GetByTransactionID(IN transactionSummaryID BIGINT)
SELECT t.* FROM TransactionServiceTime t WHERE t.TransactionSummaryID = transactionSummaryID ORDER BY t.ServiceTime, t.TransactionServiceTimeID;
