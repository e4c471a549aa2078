CREATE PROCEDURE qryRENVATECTransactionPromo_GetByTransactionSummaryID(IN transactionSummaryID BIGINT)
SELECT t.* FROM TransactionPromo t WHERE t.TransactionSummaryID = transactionSummaryID ORDER BY t.SequenceNo, t.TransactionPromoID;
