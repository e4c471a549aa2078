CREATE TABLE TransactionSummary (
  TransactionSummaryID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  TransactionDate DATETIME NOT NULL,
  GrossSales DECIMAL(19,4),
  Tax DECIMAL(19,4),
  NetSales DECIMAL(19,4),
  Discounts DECIMAL(19,4),
  CustomerCount INT,
  CustomerName VARCHAR(100),
  RegisterNumber INT,
  FullName VARCHAR(100),
  FiscalYear VARCHAR(10),
  StartDate DATETIME,
  EndDate DATETIME,
  PeriodNo INT,
  IsPolled BOOLEAN NOT NULL DEFAULT TRUE
);
