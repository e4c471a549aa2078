CREATE TABLE IF NOT EXISTS InventoryTransaction (
  InventoryTransactionID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  ItemID BIGINT NOT NULL,
  TransactionTime DATETIME NOT NULL,
  StartDate DATETIME,
  EndDate DATETIME,
  TransactionType VARCHAR(20) NOT NULL,
  Quantity DOUBLE NOT NULL DEFAULT 0,
  InventoryQty DOUBLE,
  Amount DECIMAL(19,4) NOT NULL DEFAULT 0,
  Cost DECIMAL(19,4) NOT NULL DEFAULT 0,
  UnitCost DECIMAL(19,4),
  AuthorisedBy VARCHAR(100),
  Reason VARCHAR(255),
  KEY (EntityID, ItemID, TransactionTime)
);
