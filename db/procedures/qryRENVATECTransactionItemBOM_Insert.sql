CREATE PROCEDURE qryRENVATECTransactionItemBOM_Insert(IN itemID BIGINT, IN inventoryUnit VARCHAR(20), IN inventoryUnitAmount DOUBLE, IN inventoryCost DOUBLE, IN transactionItemBOMMakeID INT)
INSERT INTO TransactionItemBOM (TransactionItemBOMMakeID, ItemID, InventoryUnit, InventoryUnitAmount, InventoryCost)
VALUES (transactionItemBOMMakeID, itemID, inventoryUnit, inventoryUnitAmount, inventoryCost);
