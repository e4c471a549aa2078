CREATE TABLE IF NOT EXISTS TransactionTransferDetail (
  TransactionTransferDetailID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionTransferID BIGINT NOT NULL,
  ItemID BIGINT NOT NULL,
  TransferQty DOUBLE NOT NULL,
  TransferCost DECIMAL(19,4) NOT NULL DEFAULT 0,
  TransferUnit1 VARCHAR(20), TransferUnit2 VARCHAR(20), TransferUnit3 VARCHAR(20),
  TransferQty1 DOUBLE, TransferQty2 DOUBLE, TransferQty3 DOUBLE,
  TransferUnitCost DECIMAL(19,4),
  Code VARCHAR(50),
  Description VARCHAR(255),
  VendorID BIGINT
);
