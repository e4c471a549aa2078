CREATE TABLE IF NOT EXISTS TransactionOffsiteSalesLocation (
  TransactionOffsiteSalesLocationID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionSummaryID BIGINT NOT NULL,
  OffsiteSalesLocationID BIGINT NOT NULL,
  EntityID BIGINT NOT NULL,
  BusinessDay DATETIME
);
