CREATE TABLE IF NOT EXISTS SalesSummaryAdjustLog (
  SalesSummaryAdjustLogID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  TransactionDate DATETIME NOT NULL,
  AdjustedBy VARCHAR(100),
  AdjustedDate DATETIME,
  Comment TEXT
);
