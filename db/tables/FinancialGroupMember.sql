CREATE TABLE FinancialGroupMember (
  FinancialGroupMemberID SMALLINT AUTO_INCREMENT PRIMARY KEY,
  FinancialGroupID SMALLINT NOT NULL,
  CalculationOptionEnum TINYINT UNSIGNED NOT NULL DEFAULT 0,
  PaymentTypeID SMALLINT,
  ControlInfoID BIGINT,
  PettyCashTypeID INT,
  CashDepositFinancialTypeID SMALLINT
);
