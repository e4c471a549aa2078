CREATE PROCEDURE qryMMSInventory_AdjustForStockCount(IN entityID BIGINT, IN itemID BIGINT, IN transactionTime DATETIME, IN startDate DATETIME, IN endDate DATETIME, IN varianceQty DOUBLE, IN unitCost DECIMAL(19,4))
INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, StartDate, EndDate, TransactionType, Quantity, Amount, Cost, UnitCost)
VALUES (entityID, itemID, transactionTime, startDate, endDate, 'CountAdjust', varianceQty, 0, varianceQty * unitCost, unitCost);
