CREATE TABLE IF NOT EXISTS TransactionPayment (
  TransactionPaymentID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionSummaryID BIGINT,
  PaymentTypeID SMALLINT,
  Amount DECIMAL(19,4),
  Quantity DOUBLE,
  SequenceNo INT
);
