CREATE TABLE IF NOT EXISTS TransactionTransfer (
  TransactionTransferID BIGINT AUTO_INCREMENT PRIMARY KEY,
  FromEntityID BIGINT NOT NULL,
  ToEntityID BIGINT NOT NULL,
  Status INT NOT NULL,
  TransferDate DATETIME,
  ReceiveDate DATETIME,
  TransferedBy VARCHAR(100),
  ReceivedBy VARCHAR(100),
  TransferStoreDateTime DATETIME,
  ReceiveStoreDateTime DATETIME,
  RequestedBy VARCHAR(100),
  Comment VARCHAR(255),
  CancelledBy VARCHAR(100),
  CancelStoreDateTime DATETIME
);
