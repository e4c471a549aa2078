CREATE TABLE IF NOT EXISTS TransactionItemBOM (
  TransactionItemBOMID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionItemBOMMakeID INT,
  ItemID BIGINT,
  InventoryUnit VARCHAR(20),
  InventoryUnitAmount DOUBLE,
  InventoryCost DOUBLE
);
