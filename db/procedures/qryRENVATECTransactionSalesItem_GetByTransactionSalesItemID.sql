CREATE PROCEDURE qryRENVATECTransactionSalesItem_GetByTransactionSalesItemID(IN TransactionSalesItemID BIGINT)
SELECT t.* FROM TransactionSalesItem t WHERE t.TransactionSalesItemID = TransactionSalesItemID;
