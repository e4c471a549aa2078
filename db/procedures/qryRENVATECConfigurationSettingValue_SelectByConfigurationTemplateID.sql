CREATE PROCEDURE qryRENVATECConfigurationSettingValue_SelectByConfigurationTemplateID(IN configurationTemplateID INT)
SELECT v.ConfigurationSettingValueID, v.ConfigurationSettingID, v.ConfigurationTemplateID, v.Value, s.ConfigurationEnum, s.Name
FROM ConfigurationSettingValue v JOIN ConfigurationSetting s ON s.ConfigurationSettingID = v.ConfigurationSettingID
WHERE v.ConfigurationTemplateID = configurationTemplateID ORDER BY s.Name;
