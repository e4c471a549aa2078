CREATE TABLE IF NOT EXISTS TransactionProductionOrder (
  TransactionProductionOrderID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionFulfillmentOrderID BIGINT NOT NULL,
  EntityID BIGINT NOT NULL,
  Quantity DOUBLE NOT NULL DEFAULT 0,
  RequiredDate DATETIME,
  TransactionFulfillmentOrderDetailID BIGINT,
  ItemID BIGINT,
  Status VARCHAR(20) NOT NULL DEFAULT 'Open',
  CreateDate DATETIME,
  CreatedBy VARCHAR(100),
  ProducedDate DATETIME,
  ProducedBy VARCHAR(100)
);
