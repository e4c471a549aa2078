CREATE PROCEDURE qryRENVATECTransactionSalesItemCost_Insert(IN TransactionSalesItemID BIGINT, IN SalesCost DECIMAL(19,4))
INSERT INTO TransactionSalesItemCost (TransactionSalesItemID, SalesCost) VALUES (TransactionSalesItemID, SalesCost);
