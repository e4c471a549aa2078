CREATE TABLE IF NOT EXISTS TransactionControlInfo (
  TransactionControlInfoID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  TransactionDate DATETIME NOT NULL,
  ControlInfoAmount DECIMAL(19,4) NOT NULL,
  ClerkName VARCHAR(50),
  ControlInfoID BIGINT
);
