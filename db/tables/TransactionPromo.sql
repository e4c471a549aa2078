CREATE TABLE IF NOT EXISTS TransactionPromo (
  TransactionPromoID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionSummaryID BIGINT,
  PromoTypeID SMALLINT,
  Amount DECIMAL(19,4),
  Quantity DOUBLE,
  SequenceNo INT,
  TransactionSalesItemID BIGINT,
  AuthoriserId INT,
  AuthoriserName VARCHAR(200)
);
