CREATE PROCEDURE qryMMSTransactionStockCountLocation_UpdateApplyStatus(IN id BIGINT, IN applyStatus INT)
-- ApplyStatus.Applied (1) marks the count applied; any other value leaves it open.
UPDATE TransactionStockCountLocation l SET l.Status = IF(applyStatus = 1, 'Applied', 'Open') WHERE l.TransactionStockCountLocationID = id;
