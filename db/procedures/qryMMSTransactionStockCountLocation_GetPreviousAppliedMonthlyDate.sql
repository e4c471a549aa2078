CREATE PROCEDURE qryMMSTransactionStockCountLocation_GetPreviousAppliedMonthlyDate(IN entityId BIGINT)
-- The apply date of the store's last applied monthly count (count type 4)
SELECT MAX(l.ApplyDate) FROM TransactionStockCountLocation l WHERE l.EntityID = entityId AND l.StockCountTypeID = 4 AND l.Status = 'Applied';
