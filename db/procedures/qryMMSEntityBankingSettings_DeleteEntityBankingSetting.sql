CREATE PROCEDURE qryMMSEntityBankingSettings_DeleteEntityBankingSetting(IN bankingSettingsID INT, IN entityID BIGINT)
DELETE FROM EntityBankingSettings WHERE EntityBankingSettings.BankingSettingsID = bankingSettingsID AND EntityBankingSettings.EntityID = entityID;
