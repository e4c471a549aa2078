CREATE PROCEDURE qryRENVATECTransactionPayment_GetByTransactionSummaryId(IN transactionSummaryID BIGINT)
SELECT t.* FROM TransactionPayment t WHERE t.TransactionSummaryID = transactionSummaryID ORDER BY t.SequenceNo, t.TransactionPaymentID;
