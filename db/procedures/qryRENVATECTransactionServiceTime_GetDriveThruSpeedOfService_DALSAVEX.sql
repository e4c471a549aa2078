CREATE PROCEDURE qryRENVATECTransactionServiceTime_GetDriveThruSpeedOfService_DALSAVEX(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- the drive-thru events are those of TransactionServiceTimeService.SOSServiceEvent
SELECT t.* FROM TransactionServiceTime t
WHERE t.EntityID = entityId AND t.ServiceTime >= startDate AND t.ServiceTime < DATE(endDate) + INTERVAL 1 DAY
  AND t.ServiceEvent IN ('ORDER1', 'GREET', 'QORDER1', 'WINDOW1', 'QWINDOW1', 'WINDOW2', 'TOTAL')
ORDER BY t.TransactionSummaryID, t.ServiceTime, t.TransactionServiceTimeID;
