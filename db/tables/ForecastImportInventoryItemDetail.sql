CREATE TABLE IF NOT EXISTS ForecastImportInventoryItemDetail (
  EntityID BIGINT NOT NULL,
  BusinessDay DATETIME NOT NULL,
  IntervalStart DATETIME NOT NULL,
  ItemCode VARCHAR(50) NOT NULL,
  ServiceType VARCHAR(50),
  TransactionCount INT,
  LastYearCount INT
);
