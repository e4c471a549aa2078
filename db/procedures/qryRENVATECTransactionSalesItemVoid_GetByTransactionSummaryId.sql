CREATE PROCEDURE qryRENVATECTransactionSalesItemVoid_GetByTransactionSummaryId(IN transactionSummaryID BIGINT)
SELECT t.* FROM TransactionSalesItemVoid t WHERE t.TransactionSummaryID = transactionSummaryID ORDER BY t.SequenceNo, t.TransactionSalesItemVoidID;
