CREATE PROCEDURE qryRENVATECTransactionStockAdjust_GetByType(IN entityID BIGINT, IN startDateTime DATETIME, IN endDateTime DATETIME, IN type VARCHAR(50), IN useBusinessDayLogic BOOLEAN)
SELECT * FROM TransactionStockAdjust a
WHERE a.EntityID = entityID AND a.AdjustType = type
  AND IF(useBusinessDayLogic, a.BusinessDay >= DATE(startDateTime) AND a.BusinessDay <= DATE(endDateTime), a.ApplyDate >= startDateTime AND a.ApplyDate <= endDateTime)
ORDER BY a.ApplyDate, a.TransactionStockAdjustID;
