CREATE PROCEDURE qryRENVATECTransactionItem_ListLastTransactionTime(IN entityID BIGINT)
SELECT MAX(t.TransactionTime) FROM TransactionItem t WHERE t.EntityID = entityID;
