CREATE TABLE IF NOT EXISTS TransactionProductionOrder (
  TransactionProductionOrderID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionFulfillmentOrderID BIGINT NOT NULL,
  EntityID BIGINT NOT NULL,
  Quantity DOUBLE NOT NULL DEFAULT 0,
  RequiredDate DATETIME
);
