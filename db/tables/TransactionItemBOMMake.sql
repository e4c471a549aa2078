CREATE TABLE IF NOT EXISTS TransactionItemBOMMake (
  TransactionItemBOMMakeID INT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT,
  ItemID BIGINT,
  TransactionTime DATETIME,
  InventoryUnit VARCHAR(20),
  InventoryUnitAmount DOUBLE,
  InventoryCost DOUBLE,
  BatchNo INT,
  BatchDate DATETIME,
  ClerkIDName VARCHAR(100)
);
