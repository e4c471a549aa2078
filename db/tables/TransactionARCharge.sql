CREATE TABLE IF NOT EXISTS TransactionARCharge (
  iTransaction_num BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  TransactionType BIGINT NOT NULL,
  Status VARCHAR(20),
  TransactionDate DATETIME,
  CustomerInformationID BIGINT,
  ItemID BIGINT,
  Description VARCHAR(200),
  Amount DECIMAL(19,4)
);
