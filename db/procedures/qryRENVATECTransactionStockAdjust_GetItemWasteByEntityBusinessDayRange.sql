CREATE PROCEDURE qryRENVATECTransactionStockAdjust_GetItemWasteByEntityBusinessDayRange(IN entityId BIGINT, IN startBusinessDay DATETIME, IN endBusinessDay DATETIME)
-- The store's item waste (spoilage adjustments) of the business days in the range
SELECT a.* FROM TransactionStockAdjust a
WHERE a.EntityID = entityId AND a.AdjustType = 'TRX_SPOILAGE_TYPE' AND a.BusinessDay >= DATE(startBusinessDay) AND a.BusinessDay <= DATE(endBusinessDay)
ORDER BY a.BusinessDay, a.ApplyDate, a.TransactionStockAdjustID;
