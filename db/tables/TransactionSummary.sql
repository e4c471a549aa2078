CREATE TABLE TransactionSummary (
  TransactionSummaryID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  TransactionDate DATETIME NOT NULL,
  GrossSales DECIMAL(19,4)
);
