CREATE PROCEDURE qryMMSTransactionTLDStatus_ClearFlag(IN entityId BIGINT, IN businessDay DATETIME)
UPDATE TransactionTLDStatus s SET s.NewTransactions = FALSE WHERE s.EntityID = entityId AND s.BusinessDay = DATE(businessDay);
