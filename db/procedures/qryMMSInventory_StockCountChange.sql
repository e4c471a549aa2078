CREATE PROCEDURE qryMMSInventory_StockCountChange(IN entityID BIGINT, IN itemID BIGINT, IN transactionTime DATETIME, IN startDate DATETIME, IN endDate DATETIME, IN varianceQty DOUBLE, IN inventoryQty DOUBLE, IN unitCost DECIMAL(19,4))
UPDATE InventoryTransaction i SET i.Quantity = varianceQty, i.InventoryQty = inventoryQty, i.Cost = varianceQty * unitCost, i.UnitCost = unitCost
WHERE i.EntityID = entityID AND i.ItemID = itemID AND i.TransactionTime = transactionTime AND i.TransactionType = 'StockCount';
