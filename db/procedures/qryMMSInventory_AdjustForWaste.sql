DELIMITER //
CREATE PROCEDURE qryMMSInventory_AdjustForWaste(IN entityID BIGINT, IN itemID BIGINT, IN transactionTime DATETIME, IN startDate DATETIME, IN endDate DATETIME, IN quantity DOUBLE, IN cost DECIMAL(19,4), IN lastStockCountDate DATETIME, IN stockCountProcessingWriteToVarianceTable BOOLEAN)
BEGIN
  -- Posts the movement to the ledger, then (the counts after it when asked, and) the item's daily balances from its day on.
  INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, StartDate, EndDate, TransactionType, Quantity, Amount, Cost, UnitCost)
  VALUES (entityID, itemID, transactionTime, startDate, endDate, 'Waste', -quantity, 0, cost, NULL);
  CALL qryMMSInventory_AdjustItemBalance(entityID, itemID, transactionTime, 0, COALESCE(stockCountProcessingWriteToVarianceTable AND transactionTime < lastStockCountDate, FALSE));
END//
DELIMITER ;
