CREATE PROCEDURE GetTransactionRefundByTransactionSummary(IN transactionSummaryId BIGINT)
SELECT t.* FROM TransactionRefund t WHERE t.TransactionSummaryID = transactionSummaryId ORDER BY t.TransactionRefundID;
