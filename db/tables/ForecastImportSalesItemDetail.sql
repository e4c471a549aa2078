CREATE TABLE IF NOT EXISTS ForecastImportSalesItemDetail (
  EntityID BIGINT NOT NULL,
  BusinessDay DATETIME NOT NULL,
  IntervalStart DATETIME NOT NULL,
  SalesItemCode VARCHAR(50) NOT NULL,
  ServiceType VARCHAR(50),
  TransactionCount DECIMAL(19,4),
  LastYearCount DECIMAL(19,4)
);
