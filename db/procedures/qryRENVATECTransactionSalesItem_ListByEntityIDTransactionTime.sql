CREATE PROCEDURE qryRENVATECTransactionSalesItem_ListByEntityIDTransactionTime(IN EntityID BIGINT, IN TransactionTime DATETIME)
SELECT t.* FROM TransactionSalesItem t WHERE t.EntityID = EntityID AND t.TransactionTime = TransactionTime ORDER BY t.SequenceNo, t.TransactionSalesItemID;
