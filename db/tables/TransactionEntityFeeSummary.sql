CREATE TABLE IF NOT EXISTS TransactionEntityFeeSummary (
  TransactionEntityFeeSummaryID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  StartDate DATETIME NOT NULL,
  EndDate DATETIME NOT NULL,
  EntityFeeID BIGINT,
  Title VARCHAR(100),
  DefaultRate DECIMAL(19,4),
  FeeApplyObjectName VARCHAR(100),
  FeeApplyFormula VARCHAR(200),
  IsInConcession BOOLEAN NOT NULL DEFAULT FALSE,
  FeeNetTotal DECIMAL(19,4),
  FeeTax DECIMAL(19,4),
  FeeTotal DECIMAL(19,4),
  PayAmount DECIMAL(19,4)
);
