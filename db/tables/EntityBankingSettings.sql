CREATE TABLE EntityBankingSettings (
  BankingSettingsID INT NOT NULL,
  EntityID BIGINT NOT NULL PRIMARY KEY
);
