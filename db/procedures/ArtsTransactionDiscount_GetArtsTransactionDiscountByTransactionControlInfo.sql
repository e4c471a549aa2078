CREATE PROCEDURE ArtsTransactionDiscount_GetArtsTransactionDiscountByTransactionControlInfo(IN transactionSummaryId BIGINT)
SELECT d.* FROM TransactionDiscount d
WHERE d.TransactionSummaryID = transactionSummaryId AND EXISTS (SELECT 1 FROM TransactionControlInfo c WHERE c.POSTransactionID = d.TransactionSummaryID)
ORDER BY d.SequenceNo, d.TransactionDiscountID;
