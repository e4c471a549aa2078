CREATE TABLE IF NOT EXISTS TransactionEntityPaymentSummary (
  TransactionEntityPaymentSummaryID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  StartDate DATETIME NOT NULL,
  EndDate DATETIME NOT NULL,
  AccountsLinkID BIGINT,
  BankAccount VARCHAR(100),
  BSBNumber VARCHAR(20),
  BankAccountNumber VARCHAR(50),
  FeeTotal DECIMAL(19,4),
  InvoiceTotal DECIMAL(19,4),
  TotalDue DECIMAL(19,4),
  PayAmount DECIMAL(19,4)
);
