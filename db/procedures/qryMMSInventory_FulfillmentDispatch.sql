CREATE PROCEDURE qryMMSInventory_FulfillmentDispatch(IN entityID BIGINT, IN itemID BIGINT, IN transactionTime DATETIME, IN startDate DATETIME, IN endDate DATETIME, IN dispatchQty DOUBLE, IN dispatchAmt DECIMAL(19,4), IN dispatchCost DECIMAL(19,4))
INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, StartDate, EndDate, TransactionType, Quantity, Amount, Cost)
VALUES (entityID, itemID, transactionTime, startDate, endDate, 'Dispatch', -dispatchQty, dispatchAmt, dispatchCost);
