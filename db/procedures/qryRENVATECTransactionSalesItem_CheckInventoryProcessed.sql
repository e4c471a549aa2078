CREATE PROCEDURE qryRENVATECTransactionSalesItem_CheckInventoryProcessed(IN transactionSalesItemId BIGINT)
SELECT IFNULL((SELECT t.InventoryProcessed FROM TransactionSalesItem t WHERE t.TransactionSalesItemID = transactionSalesItemId), FALSE);
