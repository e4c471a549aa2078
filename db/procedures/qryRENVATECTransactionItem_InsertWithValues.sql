CREATE PROCEDURE qryRENVATECTransactionItem_InsertWithValues(IN entityID BIGINT, IN itemID BIGINT, IN inventoryQty DOUBLE, IN transactionTime DATETIME, IN inventoryCost DOUBLE, IN id BIGINT, IN inventoryUnit VARCHAR(50), IN businessDay DATETIME, IN revenueCentreID TINYINT UNSIGNED)
-- id is the sales item line whose sale used the stock
INSERT INTO TransactionItem (EntityID, ItemID, InventoryQty, TransactionTime, InventoryCost, TransactionSalesItemID, InventoryUnit, BusinessDay, RevenueCentreID)
VALUES (entityID, itemID, inventoryQty, transactionTime, inventoryCost, id, inventoryUnit, businessDay, revenueCentreID);
