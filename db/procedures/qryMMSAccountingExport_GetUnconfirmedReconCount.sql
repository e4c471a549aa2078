CREATE PROCEDURE qryMMSAccountingExport_GetUnconfirmedReconCount(IN entityIDList TEXT, IN fromDate DATETIME, IN toDate DATETIME)
SELECT p.EntityID, e.Entity, COUNT(*) AS UnconfirmedCount
FROM BankingPettyCashRecon p LEFT JOIN Entity e ON e.EntityID = p.EntityID
WHERE p.HOConfirmedByUserID IS NULL AND FIND_IN_SET(p.EntityID, REPLACE(entityIDList, ' ', '')) AND p.TransactionDate >= fromDate AND p.TransactionDate < DATE_ADD(DATE(toDate), INTERVAL 1 DAY)
GROUP BY p.EntityID, e.Entity
ORDER BY p.EntityID;
