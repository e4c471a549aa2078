CREATE PROCEDURE qryMMSTransactionStockCountLocation_UpdateEndTime(IN id BIGINT, IN endTime DATETIME)
UPDATE TransactionStockCountLocation l SET l.EndTime = endTime WHERE l.TransactionStockCountLocationID = id;
