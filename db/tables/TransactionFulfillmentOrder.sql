CREATE TABLE IF NOT EXISTS TransactionFulfillmentOrder (
  TransactionFulfillmentOrderID BIGINT AUTO_INCREMENT PRIMARY KEY,
  FulfillmentCentreID INT NOT NULL,
  TransactionSupplyOrderID BIGINT NOT NULL,
  EntityID BIGINT NOT NULL,
  FulfillmentStatus SMALLINT NOT NULL DEFAULT 0,
  CreateDate DATETIME,
  RequiredPickDate DATETIME,
  RequiredPackDate DATETIME,
  RequiredDispatchDate DATETIME
);
