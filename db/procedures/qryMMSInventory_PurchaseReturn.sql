CREATE PROCEDURE qryMMSInventory_PurchaseReturn(IN entityID BIGINT, IN itemID BIGINT, IN transactionTime DATETIME, IN startDate DATETIME, IN endDate DATETIME, IN quantity DOUBLE, IN amount DECIMAL(19,4), IN authorisedBy VARCHAR(100))
INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, StartDate, EndDate, TransactionType, Quantity, Amount, Cost, AuthorisedBy)
VALUES (entityID, itemID, transactionTime, startDate, endDate, 'PurchaseReturn', -quantity, amount, amount, authorisedBy);
