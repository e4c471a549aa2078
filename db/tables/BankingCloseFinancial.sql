CREATE TABLE BankingCloseFinancial (
  BankingCloseFinancialID BIGINT AUTO_INCREMENT PRIMARY KEY,
  BankingCloseID BIGINT NOT NULL,
  FinancialTypeID SMALLINT NOT NULL,
  FinancialGroupID SMALLINT NOT NULL,
  BusinessDay DATETIME,
  Amount DECIMAL(19,4) NOT NULL DEFAULT 0,
  KEY (BankingCloseID)
);
