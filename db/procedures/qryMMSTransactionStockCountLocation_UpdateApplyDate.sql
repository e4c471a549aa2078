CREATE PROCEDURE qryMMSTransactionStockCountLocation_UpdateApplyDate(IN id BIGINT, IN applyDate DATETIME)
UPDATE TransactionStockCountLocation l SET l.ApplyDate = applyDate WHERE l.TransactionStockCountLocationID = id;
