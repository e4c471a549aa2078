CREATE TABLE IF NOT EXISTS TransactionBAS (
  TransactionBASID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT,
  EntityTypeID BIGINT,
  OwnerEntityID BIGINT,
  FiscalYear VARCHAR(10),
  StartDate DATETIME,
  EndDate DATETIME,
  PeriodNo INT,
  TotalSalesInclGST DOUBLE,
  GSTFreeSales DOUBLE,
  TaxableSalesInclGST DOUBLE
);
