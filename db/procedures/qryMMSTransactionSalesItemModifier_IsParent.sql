CREATE PROCEDURE qryMMSTransactionSalesItemModifier_IsParent(IN transactionSalesItemID BIGINT)
SELECT COUNT(*) FROM TransactionSalesItemModifier m WHERE m.ParentID = transactionSalesItemID;
