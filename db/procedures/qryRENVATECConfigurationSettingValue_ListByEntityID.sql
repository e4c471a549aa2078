CREATE PROCEDURE qryRENVATECConfigurationSettingValue_ListByEntityID(IN entityID BIGINT)
SELECT v.ConfigurationSettingValueID, v.ConfigurationSettingID, v.ConfigurationTemplateID, v.Value, s.ConfigurationEnum, s.Name, e.EntityID
FROM ConfigurationEntityTemplate e JOIN ConfigurationSettingValue v ON v.ConfigurationTemplateID = e.ConfigurationTemplateID
JOIN ConfigurationSetting s ON s.ConfigurationSettingID = v.ConfigurationSettingID
WHERE e.EntityID = entityID ORDER BY s.Name;
