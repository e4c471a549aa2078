DELIMITER //
CREATE PROCEDURE qryMMSInventory_AddPurchase(IN entityID BIGINT, IN itemID BIGINT, IN transactionTime DATETIME, IN startDate DATETIME, IN endDate DATETIME, IN quantity DOUBLE, IN purchaseAmount DECIMAL(19,4), IN authorisedBy VARCHAR(100), IN vendorID BIGINT, IN newInventoryUnitCost DECIMAL(19,4), IN newPurchasePrice DECIMAL(19,4), IN vendorCode VARCHAR(50))
BEGIN
  INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, StartDate, EndDate, TransactionType, Quantity, Amount, Cost, UnitCost, AuthorisedBy)
  VALUES (entityID, itemID, transactionTime, startDate, endDate, 'Purchase', quantity, purchaseAmount, purchaseAmount, newInventoryUnitCost, authorisedBy);
  UPDATE EntityItem e SET e.InventoryUnitCost = newInventoryUnitCost WHERE e.EntityID = entityID AND e.ItemID = itemID;
  UPDATE VendorEntityItem v SET v.PurchasePrice = newPurchasePrice WHERE v.VendorID = vendorID AND v.EntityID = entityID AND v.ItemID = itemID AND v.VendorCode = vendorCode;
END//
DELIMITER ;
