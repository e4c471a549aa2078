CREATE PROCEDURE qryMMSBankingDepositSettings_ListByEntityID(IN entityID BIGINT)
  SELECT s.BankingSettingsID, s.Description, s.NumberOfDeposits, s.OnlyIncludeCurrentDayTransactions, s.ExpectedDepositFromPolling
  FROM BankingSettings s JOIN EntityBankingSettings e ON e.BankingSettingsID = s.BankingSettingsID WHERE e.EntityID = entityID;
