CREATE TABLE IF NOT EXISTS TransactionDiscount (
  TransactionDiscountID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionSummaryID BIGINT,
  DiscountTypeID SMALLINT,
  Amount DECIMAL(19,4),
  Quantity DOUBLE,
  SequenceNo INT,
  TransactionSalesItemID BIGINT,
  Comment VARCHAR(200),
  Tax DECIMAL(19,4),
  AuthoriserId INT,
  AuthoriserName VARCHAR(200)
);
