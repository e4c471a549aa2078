CREATE TABLE CashOverUnder (
  CashOverUnderID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  TransactionDate DATETIME NOT NULL,
  Amount DECIMAL(19,4) NOT NULL,
  UserName VARCHAR(256),
  Comment VARCHAR(500),
  KEY (EntityID, TransactionDate)
);
