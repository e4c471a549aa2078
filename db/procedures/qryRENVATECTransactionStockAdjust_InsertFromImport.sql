CREATE PROCEDURE qryRENVATECTransactionStockAdjust_InsertFromImport(IN entityID BIGINT, IN itemID BIGINT, IN adjustmentDate DATETIME, IN adjustmentType VARCHAR(50), IN reason VARCHAR(255), IN quantity DOUBLE, IN unit VARCHAR(20), IN userName VARCHAR(100))
INSERT INTO TransactionStockAdjust (EntityID, ItemID, ClerkName, AdjustType, ApplyDate, BusinessDay, StockAdjust_qty, StockUnit1, Reason)
VALUES (entityID, itemID, userName, adjustmentType, adjustmentDate, DATE(adjustmentDate), quantity, unit, reason);
