CREATE TABLE IF NOT EXISTS TransactionWaste (
  TransactionWasteID BIGINT AUTO_INCREMENT PRIMARY KEY,
  SalesItemID BIGINT,
  EntityID BIGINT NOT NULL,
  FiscalYear VARCHAR(10),
  StartDate DATETIME,
  EndDate DATETIME,
  PeriodNo INT,
  Qty DOUBLE,
  WasteDate DATETIME,
  WasteCost DECIMAL(19,4),
  TransactionSummaryID BIGINT,
  `Type` VARCHAR(50),
  Source VARCHAR(50),
  CreateDate DATETIME
);
