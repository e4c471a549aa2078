CREATE TABLE TransactionCustomerCharge (
  TransactionCustomerChargeID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionDate DATETIME NOT NULL,
  TaxCodeID SMALLINT,
  SalesExclGST DECIMAL(19,4),
  GSTAmount DECIMAL(19,4),
  TotalAmount DECIMAL(19,4),
  Discount DECIMAL(19,4),
  CustomerInformationID BIGINT NOT NULL,
  EntityID BIGINT NOT NULL,
  TransactionSummaryID BIGINT,
  Voucher DECIMAL(19,4)
);
