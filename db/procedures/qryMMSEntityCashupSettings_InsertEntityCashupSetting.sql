CREATE PROCEDURE qryMMSEntityCashupSettings_InsertEntityCashupSetting(IN cashUpSettingsID BIGINT, IN entityID BIGINT)
INSERT INTO EntityCashupSettings (CashUpSettingsID, EntityID) VALUES (cashUpSettingsID, entityID);
