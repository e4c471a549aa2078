CREATE TABLE IF NOT EXISTS TransactionNonSales (
  TransactionNonSalesID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionSummaryID BIGINT,
  TransactionSalesItemID BIGINT,
  SalesItemID BIGINT,
  Amount DECIMAL(19,4),
  Quantity DOUBLE,
  SequenceNo INT
);
