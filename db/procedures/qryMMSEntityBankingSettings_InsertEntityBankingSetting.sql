CREATE PROCEDURE qryMMSEntityBankingSettings_InsertEntityBankingSetting(IN bankingSettingsID INT, IN entityID BIGINT)
-- a store follows one banking setting: a new one takes the place of the old
REPLACE INTO EntityBankingSettings (BankingSettingsID, EntityID) VALUES (bankingSettingsID, entityID);
