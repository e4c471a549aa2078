CREATE PROCEDURE qryMMSInventory_StockCount(IN entityID BIGINT, IN itemID BIGINT, IN transactionTime DATETIME, IN startDate DATETIME, IN endDate DATETIME, IN varianceQty DOUBLE, IN inventoryQty DOUBLE, IN unitCost DECIMAL(19,4))
INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, StartDate, EndDate, TransactionType, Quantity, InventoryQty, Cost, UnitCost)
VALUES (entityID, itemID, transactionTime, startDate, endDate, 'StockCount', varianceQty, inventoryQty, varianceQty * unitCost, unitCost);
