CREATE PROCEDURE qryRENVATECTransactionItem_InsertWithValues(IN entityID BIGINT, IN itemID BIGINT, IN inventoryQty DOUBLE, IN transactionTime DATETIME, IN inventoryCost DOUBLE, IN id BIGINT, IN inventoryUnit VARCHAR(20), IN businessDay DATETIME, IN revenueCentreID TINYINT UNSIGNED)
-- The item used by a sold sales item line (id: its TransactionSalesItemID).
INSERT INTO TransactionItem (EntityID, ItemID, InventoryQty, TransactionTime, InventoryCost, TransactionSalesItemID, InventoryUnit, BusinessDay, RevenueCentreID)
VALUES (entityID, itemID, inventoryQty, transactionTime, inventoryCost, id, inventoryUnit, businessDay, revenueCentreID);
