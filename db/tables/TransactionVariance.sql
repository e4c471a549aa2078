CREATE TABLE IF NOT EXISTS TransactionVariance (
  TransactionVarianceStatusID BIGINT,
  TransactionVarianceDetailID BIGINT,
  Quantity DOUBLE,
  Sales DOUBLE,
  SalesUnitAmount DOUBLE,
  PRIMARY KEY (TransactionVarianceStatusID, TransactionVarianceDetailID)
);
