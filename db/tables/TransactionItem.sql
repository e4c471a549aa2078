CREATE TABLE IF NOT EXISTS TransactionItem (
  TransactionItemID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  ItemID BIGINT NOT NULL,
  InventoryQty DOUBLE,
  TransactionTime DATETIME,
  InventoryCost DOUBLE,
  TransactionSalesItemID BIGINT,
  InventoryUnit VARCHAR(50),
  BusinessDay DATETIME,
  RevenueCentreID TINYINT UNSIGNED
);
