CREATE PROCEDURE qryMMSTransactionTLDStatus_FlagNewTransactions(IN entityId BIGINT, IN businessDay DATETIME)
INSERT INTO TransactionTLDStatus (EntityID, BusinessDay, NewTransactions) VALUES (entityId, DATE(businessDay), TRUE)
ON DUPLICATE KEY UPDATE NewTransactions = TRUE;
