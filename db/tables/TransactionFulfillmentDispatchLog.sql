CREATE TABLE IF NOT EXISTS TransactionFulfillmentDispatchLog (
  TransactionFulfillmentDispatchLogID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionFulfillmentOrderDetailID BIGINT NOT NULL,
  EntityID BIGINT NOT NULL,
  ItemID BIGINT NOT NULL,
  DispatchInvQty DOUBLE NOT NULL DEFAULT 0,
  DispatchAmount DECIMAL(19,4) NOT NULL DEFAULT 0,
  DispatchDate DATETIME NOT NULL,
  DispatchCost DECIMAL(19,4) NOT NULL DEFAULT 0,
  UnitOfMeasureID SMALLINT
);
