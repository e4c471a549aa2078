CREATE TABLE IF NOT EXISTS TransactionVarianceStatus (
  TransactionVarianceStatusId BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT,
  FiscalYear VARCHAR(10),
  StartDate DATETIME,
  EndDate DATETIME,
  PeriodNo INT,
  ItemClassID BIGINT
);
