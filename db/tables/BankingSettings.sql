CREATE TABLE BankingSettings (
  BankingSettingsID INT AUTO_INCREMENT PRIMARY KEY,
  Description VARCHAR(100) NOT NULL,
  NumberOfDeposits INT NOT NULL DEFAULT 1,
  OnlyIncludeCurrentDayTransactions BOOLEAN NOT NULL DEFAULT FALSE,
  ExpectedDepositFromPolling BOOLEAN NOT NULL DEFAULT FALSE
);
