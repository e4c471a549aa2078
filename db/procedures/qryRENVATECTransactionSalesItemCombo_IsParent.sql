CREATE PROCEDURE qryRENVATECTransactionSalesItemCombo_IsParent(IN TransactionSalesItemID BIGINT)
SELECT COUNT(*) FROM TransactionSalesItemCombo c WHERE c.ParentID = TransactionSalesItemID;
