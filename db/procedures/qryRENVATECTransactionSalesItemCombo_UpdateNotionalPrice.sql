CREATE PROCEDURE qryRENVATECTransactionSalesItemCombo_UpdateNotionalPrice(IN TransactionSalesItemId BIGINT, IN NotionalPrice DECIMAL(19,4))
UPDATE TransactionSalesItemCombo c SET c.NotionalPrice = NotionalPrice WHERE c.TransactionSalesItemID = TransactionSalesItemId;
