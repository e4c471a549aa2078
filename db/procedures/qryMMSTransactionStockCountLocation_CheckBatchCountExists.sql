CREATE PROCEDURE qryMMSTransactionStockCountLocation_CheckBatchCountExists(IN entityID BIGINT, IN startTime DATETIME, IN batchID INT)
SELECT l.* FROM TransactionStockCountLocation l WHERE l.EntityID = entityID AND l.StartTime = startTime AND l.BatchID = batchID ORDER BY l.TransactionStockCountLocationID;
