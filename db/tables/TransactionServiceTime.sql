CREATE TABLE IF NOT EXISTS TransactionServiceTime (
  TransactionServiceTimeID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionSummaryID BIGINT NOT NULL,
  EntityID BIGINT NOT NULL,
  DriverID BIGINT,
  DriverName VARCHAR(100),
  ServiceTime DATETIME NOT NULL,
  ServiceEvent VARCHAR(50) NOT NULL,
  Value DECIMAL(19,4),
  ClerkID BIGINT,
  ClerkName VARCHAR(100),
  DeviceID BIGINT,
  KEY (EntityID, ServiceTime)
);
