CREATE TABLE IF NOT EXISTS ForecastImport (
  EntityID BIGINT NOT NULL,
  BusinessDay DATETIME NOT NULL,
  GenerationDate DATETIME,
  Sales DECIMAL(19,4),
  TransactionCount INT,
  LastYearSales DECIMAL(19,4),
  LastYearTransactionCount INT,
  `ReadOnly` BOOLEAN NOT NULL DEFAULT 0,
  ForecastBasis VARCHAR(100),
  PRIMARY KEY (EntityID, BusinessDay)
);
