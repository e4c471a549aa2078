CREATE TABLE IF NOT EXISTS TransactionSalesItemCost (
  TransactionSalesItemID BIGINT PRIMARY KEY,
  SalesCost DECIMAL(19,4)
);
