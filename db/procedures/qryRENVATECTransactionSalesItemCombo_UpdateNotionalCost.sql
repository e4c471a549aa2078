CREATE PROCEDURE qryRENVATECTransactionSalesItemCombo_UpdateNotionalCost(IN TransactionSalesItemId BIGINT, IN NotionalCost DECIMAL(19,4))
UPDATE TransactionSalesItemCombo c SET c.NotionalCost = NotionalCost WHERE c.TransactionSalesItemID = TransactionSalesItemId;
