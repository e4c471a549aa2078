CREATE PROCEDURE qryMMSBankingDepositSettings_GetByID(IN settingID INT)
  SELECT s.BankingSettingsID, s.Description, s.NumberOfDeposits, s.OnlyIncludeCurrentDayTransactions, s.ExpectedDepositFromPolling FROM BankingSettings s WHERE s.BankingSettingsID = settingID;
