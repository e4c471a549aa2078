CREATE TABLE IF NOT EXISTS TransactionReceiveLog (
  TransactionReceiveLogID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionSupplyOrderDetailID BIGINT NOT NULL,
  EntityID BIGINT NOT NULL,
  PurchaseAmt DECIMAL(18,4) NOT NULL,
  ApplyDate DATETIME NOT NULL
);
