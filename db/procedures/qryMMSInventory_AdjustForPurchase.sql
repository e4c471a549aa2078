DELIMITER //
CREATE PROCEDURE qryMMSInventory_AdjustForPurchase(IN entityID BIGINT, IN itemID BIGINT, IN transactionTime DATETIME, IN startDate DATETIME, IN endDate DATETIME, IN quantity DOUBLE, IN purchaseAmount DECIMAL(19,4), IN authorisedBy VARCHAR(100), IN vendorID BIGINT, IN newInventoryUnitCost DECIMAL(19,4), IN newPurchasePrice DECIMAL(19,4), IN vendorCode VARCHAR(50), IN lastStockTakeDate DATETIME, IN stockCountProcessingWriteToVarianceTable BOOLEAN)
BEGIN
  -- Posts the movement to the ledger, then (the counts after it when asked, and) the item's daily balances from its day on.
  INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, StartDate, EndDate, TransactionType, Quantity, Amount, Cost, UnitCost, AuthorisedBy)
  VALUES (entityID, itemID, transactionTime, startDate, endDate, 'Purchase', quantity, purchaseAmount, purchaseAmount, newInventoryUnitCost, authorisedBy);
  UPDATE EntityItem e SET e.InventoryUnitCost = newInventoryUnitCost WHERE e.EntityID = entityID AND e.ItemID = itemID;
  UPDATE VendorEntityItem v SET v.PurchasePrice = newPurchasePrice WHERE v.VendorID = vendorID AND v.EntityID = entityID AND v.ItemID = itemID AND v.VendorCode = vendorCode;
  CALL qryMMSInventory_AdjustItemBalance(entityID, itemID, transactionTime, 0, COALESCE(stockCountProcessingWriteToVarianceTable AND transactionTime < lastStockTakeDate, FALSE));
END//
DELIMITER ;
