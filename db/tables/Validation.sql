CREATE TABLE IF NOT EXISTS Validation (
  ValidationID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  TransactionDate DATETIME,
  BusinessDay DATETIME NOT NULL,
  ClerkID BIGINT,
  ClerkName VARCHAR(100),
  ValidationType INT NOT NULL,
  Status INT NOT NULL,
  Notes TEXT,
  UpdatedBy BIGINT,
  UpdateDate DATETIME
);
