CREATE PROCEDURE qryMMSEntityCashupSettings_DeleteEntityCashupSetting(IN cashUpSettingsID BIGINT, IN entityID BIGINT)
DELETE FROM EntityCashupSettings WHERE EntityCashupSettings.CashUpSettingsID = cashUpSettingsID AND EntityCashupSettings.EntityID = entityID;
