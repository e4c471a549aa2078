CREATE PROCEDURE qryRENVATECConfigurationSettingValue_GetByID(IN configurationSettingValueID INT)
SELECT v.ConfigurationSettingValueID, v.ConfigurationSettingID, v.ConfigurationTemplateID, v.Value, s.ConfigurationEnum, s.Name
FROM ConfigurationSettingValue v JOIN ConfigurationSetting s ON s.ConfigurationSettingID = v.ConfigurationSettingID
WHERE v.ConfigurationSettingValueID = configurationSettingValueID;
