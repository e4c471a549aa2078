CREATE TABLE IF NOT EXISTS TransactionFeeDetail (
  TransactionFeeDetailID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionFeeTotalID BIGINT,
  EntityID BIGINT NOT NULL,
  FeeID BIGINT NOT NULL,
  FiscalYear VARCHAR(10),
  TransactionDate DATETIME,
  FeeNetTotal DECIMAL(19,4) NOT NULL DEFAULT 0,
  FeeTax DECIMAL(19,4) NOT NULL DEFAULT 0,
  FeeTotal DECIMAL(19,4) NOT NULL DEFAULT 0,
  QuickenInvoiceNumber BIGINT,
  TransactionDirectDebitTotalID BIGINT
);
