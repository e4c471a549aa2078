CREATE TABLE IF NOT EXISTS TransactionTaxDetail (
  TransactionTaxDetailID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionSummaryID BIGINT,
  TaxDetailTypeID SMALLINT,
  Amount DECIMAL(19,4)
);
