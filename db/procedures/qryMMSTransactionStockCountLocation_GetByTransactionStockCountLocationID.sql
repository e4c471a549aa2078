CREATE PROCEDURE qryMMSTransactionStockCountLocation_GetByTransactionStockCountLocationID(IN id BIGINT)
SELECT l.* FROM TransactionStockCountLocation l WHERE l.TransactionStockCountLocationID = id;
