CREATE PROCEDURE qryRENVATECTransactionServiceTime_GetSpeedOfService_DALSAVEX(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT t.* FROM TransactionServiceTime t
WHERE t.EntityID = entityId AND t.ServiceTime >= startDate AND t.ServiceTime < DATE(endDate) + INTERVAL 1 DAY
ORDER BY t.TransactionSummaryID, t.ServiceTime, t.TransactionServiceTimeID;
