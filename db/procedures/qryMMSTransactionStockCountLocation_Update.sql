CREATE PROCEDURE qryMMSTransactionStockCountLocation_Update(IN lID BIGINT, IN applyDate DATETIME, IN originalApplyDate DATETIME, IN sStockCountName VARCHAR(100), IN value5 INT)
-- Renames the count and moves it to the apply date given, if it still applies at the original date (MinValue: any); value5 is its apply status as in
-- qryMMSTransactionStockCountLocation_UpdateApplyStatus (1: applied, else open)
UPDATE TransactionStockCountLocation l SET l.ApplyDate = applyDate, l.StockCountName = sStockCountName, l.Status = IF(value5 = 1, 'Applied', 'Open')
WHERE l.TransactionStockCountLocationID = lID AND (originalApplyDate <= '0001-01-01' OR l.ApplyDate = originalApplyDate);
