CREATE TABLE IF NOT EXISTS ChartOfAccounts (
  LedgerChartOfAccountsID INT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT,
  GLAccountNumber VARCHAR(50),
  GLAccountName VARCHAR(100),
  GLAccountDescription VARCHAR(255),
  GLAccountUse VARCHAR(50),
  GLAccountType VARCHAR(50),
  GLBalanceType VARCHAR(50),
  GLAccountBalance DECIMAL(19,4),
  GLOtherNotes VARCHAR(255),
  MXSortOrder INT,
  MXAccountUsage INT NOT NULL DEFAULT 0
);
