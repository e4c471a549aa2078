CREATE PROCEDURE qryMMSInventory_DeductEOD(IN entityID BIGINT, IN itemID BIGINT, IN transactionTime DATETIME, IN startDate DATETIME, IN endDate DATETIME, IN quantity DOUBLE, IN cost DECIMAL(19,4))
INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, StartDate, EndDate, TransactionType, Quantity, Amount, Cost)
VALUES (entityID, itemID, transactionTime, startDate, endDate, 'EOD', -quantity, 0, cost);
