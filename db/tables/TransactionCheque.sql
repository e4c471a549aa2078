CREATE TABLE TransactionCheque (
  TransactionChequeID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionCashDepositID BIGINT NOT NULL,
  Bank VARCHAR(100),
  ChequeNumber VARCHAR(50),
  TotalAmount DECIMAL(19,4) NOT NULL DEFAULT 0,
  Comments VARCHAR(500),
  KEY (TransactionCashDepositID)
);
