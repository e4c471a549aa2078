CREATE PROCEDURE qryRENVATECConfigurationSetting_GetByEnumForCache(IN configurationEnum INT)
SELECT NULL AS EntityID, s.Value AS SettingValue FROM ConfigurationSetting s WHERE s.ConfigurationEnum = configurationEnum
UNION ALL
SELECT t.EntityID, v.Value FROM ConfigurationSetting s
JOIN ConfigurationSettingValue v ON v.ConfigurationSettingID = s.ConfigurationSettingID
JOIN ConfigurationEntityTemplate t ON t.ConfigurationTemplateID = v.ConfigurationTemplateID
WHERE s.ConfigurationEnum = configurationEnum;
