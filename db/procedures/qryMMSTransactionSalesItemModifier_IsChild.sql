CREATE PROCEDURE qryMMSTransactionSalesItemModifier_IsChild(IN transactionSalesItemID BIGINT, OUT parentID BIGINT)
SET parentID = IFNULL((SELECT m.ParentID FROM TransactionSalesItemModifier m WHERE m.TransactionSalesItemID = transactionSalesItemID), 0);
