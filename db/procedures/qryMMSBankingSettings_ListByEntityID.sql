CREATE PROCEDURE qryMMSBankingSettings_ListByEntityID(IN entityID BIGINT)
SELECT s.* FROM BankingSettings s JOIN EntityBankingSettings e ON e.BankingSettingsID = s.BankingSettingsID WHERE e.EntityID = entityID;
