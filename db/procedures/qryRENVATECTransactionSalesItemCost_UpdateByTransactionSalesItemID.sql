CREATE PROCEDURE qryRENVATECTransactionSalesItemCost_UpdateByTransactionSalesItemID(IN TransactionSalesItemID BIGINT, IN SalesCost DECIMAL(19,4))
-- a line without a cost row gets one
INSERT INTO TransactionSalesItemCost (TransactionSalesItemID, SalesCost) VALUES (TransactionSalesItemID, SalesCost) ON DUPLICATE KEY UPDATE SalesCost = VALUES(SalesCost);
