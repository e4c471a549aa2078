CREATE TABLE IF NOT EXISTS TransactionItemClassAdjust (
  TransactionItemClassAdjustID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  ItemClassID BIGINT NOT NULL,
  TransactionDate DATETIME NOT NULL,
  AdjustType VARCHAR(50) NOT NULL,
  Unit VARCHAR(20),
  Cost DECIMAL(19,4) NOT NULL,
  Quantity DOUBLE NOT NULL,
  Reason VARCHAR(255),
  SalesItemID BIGINT,
  TransactionWasteID BIGINT,
  BusinessDay DATETIME
);
