CREATE TABLE IF NOT EXISTS TransactionDirectDebitDetail (
  TransactionDirectDebitDetailID BIGINT AUTO_INCREMENT PRIMARY KEY,
  TransactionDirectDebitTotalID BIGINT NOT NULL,
  EntityID BIGINT NOT NULL,
  FeeID BIGINT,
  TransactionCode VARCHAR(10),
  BSBNumber VARCHAR(20),
  BankAccountNumber VARCHAR(50),
  BankAccountTitle VARCHAR(100),
  Amount DECIMAL(19,4) NOT NULL DEFAULT 0,
  Approved INT NOT NULL DEFAULT 0,
  Void INT NOT NULL DEFAULT 0
);
