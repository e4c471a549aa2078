CREATE PROCEDURE ArtsSpeedOfService_GetSOSByTransactionSummaryID(IN transactionSummaryId BIGINT)
SELECT t.TransactionSummaryID, t.ServiceEvent, t.ServiceTime, t.Value, t.DeviceID, t.ClerkName FROM TransactionServiceTime t
WHERE t.TransactionSummaryID = transactionSummaryId ORDER BY t.ServiceTime, t.TransactionServiceTimeID;
