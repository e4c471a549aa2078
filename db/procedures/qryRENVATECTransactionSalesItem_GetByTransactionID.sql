CREATE PROCEDURE qryRENVATECTransactionSalesItem_GetByTransactionID(IN systemTransactionID BIGINT)
SELECT t.* FROM TransactionSalesItem t WHERE t.SystemTransactionID = systemTransactionID ORDER BY t.SequenceNo, t.TransactionSalesItemID;
