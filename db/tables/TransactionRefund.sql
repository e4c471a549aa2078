CREATE TABLE IF NOT EXISTS TransactionRefund (
  TransactionRefundID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionSummaryID BIGINT,
  RefundTypeID SMALLINT,
  AuthoriserID INT,
  AuthoriserName VARCHAR(200),
  ParentPOSTransactionID BIGINT
);
