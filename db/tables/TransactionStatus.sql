CREATE TABLE IF NOT EXISTS TransactionStatus (
  TransactionStatusID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  EntityTypeID BIGINT,
  OwnerEntityID BIGINT,
  FiscalYear INT NOT NULL,
  StartDate DATETIME NOT NULL,
  EndDate DATETIME NOT NULL,
  PeriodNo INT,
  SalesSummaryStatus INT,
  KEY (EntityID, FiscalYear, StartDate)
);
