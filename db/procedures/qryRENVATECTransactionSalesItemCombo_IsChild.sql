CREATE PROCEDURE qryRENVATECTransactionSalesItemCombo_IsChild(IN TransactionSalesItemID BIGINT, OUT ParentID BIGINT)
SET ParentID = IFNULL((SELECT c.ParentID FROM TransactionSalesItemCombo c WHERE c.TransactionSalesItemID = TransactionSalesItemID), 0);
