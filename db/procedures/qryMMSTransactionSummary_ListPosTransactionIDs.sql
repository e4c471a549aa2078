CREATE PROCEDURE qryMMSTransactionSummary_ListPosTransactionIDs(IN entityID BIGINT, IN businessDay DATETIME)
SELECT s.TransactionSummaryID FROM TransactionSummary s
WHERE s.EntityID = entityID AND s.TransactionDate >= DATE(businessDay) AND s.TransactionDate < DATE(businessDay) + INTERVAL 1 DAY
ORDER BY s.TransactionSummaryID;
