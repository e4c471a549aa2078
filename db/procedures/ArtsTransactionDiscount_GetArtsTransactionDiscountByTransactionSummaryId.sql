CREATE PROCEDURE ArtsTransactionDiscount_GetArtsTransactionDiscountByTransactionSummaryId(IN transactionSummaryId BIGINT)
SELECT d.* FROM TransactionDiscount d WHERE d.TransactionSummaryID = transactionSummaryId ORDER BY d.SequenceNo, d.TransactionDiscountID;
