CREATE PROCEDURE qryMMSTransactionSalesItemModifier_Insert(IN transactionSalesItemId BIGINT, IN parentId BIGINT)
INSERT INTO TransactionSalesItemModifier (TransactionSalesItemID, ParentID) VALUES (transactionSalesItemId, parentId);
