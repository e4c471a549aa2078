CREATE PROCEDURE qryMMSBankingSettings_GetBySettingID(IN settingID INT)
SELECT s.* FROM BankingSettings s WHERE s.BankingSettingsID = settingID;
