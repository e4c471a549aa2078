CREATE TABLE TransactionCashDepositFinancial (
  TransactionCashDepositFinancialID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionCashDepositID BIGINT NOT NULL,
  FinancialTypeID SMALLINT NOT NULL,
  FinancialGroupID SMALLINT NOT NULL,
  Amount DECIMAL(19,4) NOT NULL DEFAULT 0,
  Quantity DOUBLE NOT NULL DEFAULT 0,
  KEY (TransactionCashDepositID)
);
