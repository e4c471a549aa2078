CREATE TABLE IF NOT EXISTS PolledDataTransactionHeader (
  PolledDataTransactionHeaderID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  POSTransactionID BIGINT NOT NULL,
  RegisterNumber BIGINT NOT NULL,
  PolledDate DATETIME NOT NULL,
  BusinessDay DATETIME,
  VersionNo INT NOT NULL DEFAULT 0,
  KEY (EntityID, POSTransactionID, RegisterNumber)
);
