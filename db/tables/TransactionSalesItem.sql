CREATE TABLE IF NOT EXISTS TransactionSalesItem (
  TransactionSalesItemID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT,
  PollItemID BIGINT,
  SalesItemID BIGINT,
  BusinessDay DATETIME
);
