CREATE TABLE IF NOT EXISTS TransactionItemClass (
  TransactionItemClassID BIGINT AUTO_INCREMENT PRIMARY KEY,
  ItemClassID BIGINT NOT NULL,
  EntityID BIGINT NOT NULL,
  TransactionDate DATETIME NOT NULL,
  Quantity DOUBLE NOT NULL,
  Cost DECIMAL(19,4) NOT NULL,
  Unit VARCHAR(20),
  TransactionSalesItemID BIGINT,
  BusinessDay DATETIME
);
