CREATE PROCEDURE qryMMSTransactionTLD_ListEntityIds(IN maxTaskInstances TINYINT UNSIGNED, IN taskInstanceNumber TINYINT UNSIGNED)
SELECT DISTINCT s.EntityID FROM TransactionTLDStatus s
WHERE s.NewTransactions AND MOD(s.EntityID, GREATEST(maxTaskInstances, 1)) = MOD(taskInstanceNumber, GREATEST(maxTaskInstances, 1))
ORDER BY s.EntityID;
