CREATE TABLE IF NOT EXISTS TransactionSalesItemVoid (
  TransactionSalesItemVoidID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionSummaryID BIGINT,
  SalesItemID BIGINT,
  VoidTypeID SMALLINT,
  Amount DECIMAL(19,4),
  Quantity DOUBLE,
  SequenceNo INT,
  TransactionSalesItemID BIGINT,
  VoidedTransactionSalesItemID BIGINT
);
