CREATE PROCEDURE qryRENVATECTransactionSalesItem_MarkInventoryProcessed(IN transactionSalesItemId BIGINT)
UPDATE TransactionSalesItem t SET t.InventoryProcessed = TRUE WHERE t.TransactionSalesItemID = transactionSalesItemId;
