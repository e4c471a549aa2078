CREATE TABLE TransactionCashTotal (
  TransactionCashTotalID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  EntityTypeID BIGINT,
  OwnerEntityID BIGINT,
  FiscalYear VARCHAR(10),
  StartDate DATETIME,
  EndDate DATETIME,
  PeriodNo INT,
  GST DOUBLE,
  KEY (EntityID, StartDate)
);
