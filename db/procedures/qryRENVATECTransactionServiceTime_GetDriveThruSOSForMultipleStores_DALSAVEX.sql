CREATE PROCEDURE qryRENVATECTransactionServiceTime_GetDriveThruSOSForMultipleStores_DALSAVEX(IN entityIdLst TEXT, IN startDate DATETIME, IN endDate DATETIME)
-- entityIdLst: the stores' ids separated by commas
SELECT t.* FROM TransactionServiceTime t
WHERE FIND_IN_SET(t.EntityID, REPLACE(entityIdLst, ' ', '')) > 0 AND t.ServiceTime >= startDate AND t.ServiceTime < DATE(endDate) + INTERVAL 1 DAY
  AND t.ServiceEvent IN ('ORDER1', 'GREET', 'QORDER1', 'WINDOW1', 'QWINDOW1', 'WINDOW2', 'TOTAL')
ORDER BY t.EntityID, t.TransactionSummaryID, t.ServiceTime, t.TransactionServiceTimeID;
