CREATE TABLE IF NOT EXISTS TransactionVarianceDetail (
  TransactionVarianceDetailId BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT,
  FiscalYear VARCHAR(10),
  StartDate DATETIME,
  EndDate DATETIME,
  PeriodNo INT,
  SalesItemID BIGINT,
  ItemClassID BIGINT,
  SalesUnit VARCHAR(20),
  SalesUnitAmount DOUBLE
);
