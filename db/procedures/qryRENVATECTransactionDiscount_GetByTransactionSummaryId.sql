CREATE PROCEDURE qryRENVATECTransactionDiscount_GetByTransactionSummaryId(IN transactionSummaryID BIGINT)
SELECT t.* FROM TransactionDiscount t WHERE t.TransactionSummaryID = transactionSummaryID ORDER BY t.SequenceNo, t.TransactionDiscountID;
