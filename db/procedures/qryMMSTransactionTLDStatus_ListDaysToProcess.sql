CREATE PROCEDURE qryMMSTransactionTLDStatus_ListDaysToProcess(IN entityId BIGINT)
SELECT s.BusinessDay FROM TransactionTLDStatus s WHERE s.EntityID = entityId AND s.NewTransactions ORDER BY s.BusinessDay;
