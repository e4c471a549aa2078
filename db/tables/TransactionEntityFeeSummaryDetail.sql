CREATE TABLE IF NOT EXISTS TransactionEntityFeeSummaryDetail (
  TransactionEntityFeeSummaryDetailID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionEntityFeeSummaryID BIGINT NOT NULL,
  `Date` DATETIME NOT NULL,
  FeeApplyBase DECIMAL(19,4),
  CurrentFee DOUBLE,
  IsInConcession BOOLEAN NOT NULL DEFAULT FALSE,
  ConcEntityFeeID BIGINT,
  ConcStartDate DATETIME,
  FeeNetTotal DECIMAL(19,4),
  FeeTax DECIMAL(19,4),
  FeeTotal DECIMAL(19,4)
);
