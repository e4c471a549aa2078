CREATE PROCEDURE qryRENVATECTransactionSalesItem_Delete(IN ID BIGINT)
DELETE t FROM TransactionSalesItem t WHERE t.TransactionSalesItemID = ID;
