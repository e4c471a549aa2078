DELIMITER //
CREATE PROCEDURE qryMMSInventory_TransferIn(IN entityID BIGINT, IN itemID BIGINT, IN transactionTime DATETIME, IN startDate DATETIME, IN endDate DATETIME, IN quantity DOUBLE, IN cost DECIMAL(19,4), IN lastCost DECIMAL(19,4), IN newInventoryUnitCost DECIMAL(19,4))
BEGIN
  INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, StartDate, EndDate, TransactionType, Quantity, Amount, Cost, UnitCost)
  VALUES (entityID, itemID, transactionTime, startDate, endDate, 'TransferIn', quantity, 0, cost, lastCost);
  UPDATE EntityItem e SET e.InventoryUnitCost = newInventoryUnitCost WHERE e.EntityID = entityID AND e.ItemID = itemID;
END//
DELIMITER ;
