CREATE PROCEDURE qryRENVATECTransactionServiceTime_GetPosTransactionServiceTimesByEntityBusinessDate(IN entityID BIGINT, IN businessDay DATETIME)
-- the transaction's id comes first: the caller groups the rows by column 0
SELECT t.TransactionSummaryID, t.* FROM TransactionServiceTime t
WHERE t.EntityID = entityID AND t.ServiceTime >= DATE(businessDay) AND t.ServiceTime < DATE(businessDay) + INTERVAL 1 DAY
ORDER BY t.TransactionSummaryID, t.ServiceTime, t.TransactionServiceTimeID;
