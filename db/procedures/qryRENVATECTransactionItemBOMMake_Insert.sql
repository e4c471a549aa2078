DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionItemBOMMake_Insert(IN entityID BIGINT, IN itemID BIGINT, IN transactionTime DATETIME, IN inventoryUnit VARCHAR(20), IN inventoryUnitAmount DOUBLE, IN inventoryCost DOUBLE, IN batchNo INT, IN batchDate DATETIME, IN clerkIDName VARCHAR(100))
BEGIN
  INSERT INTO TransactionItemBOMMake (EntityID, ItemID, TransactionTime, InventoryUnit, InventoryUnitAmount, InventoryCost, BatchNo, BatchDate, ClerkIDName)
  VALUES (entityID, itemID, transactionTime, inventoryUnit, inventoryUnitAmount, inventoryCost, batchNo, batchDate, clerkIDName);
  SELECT LAST_INSERT_ID() AS KeyColumn;
END//
DELIMITER ;
