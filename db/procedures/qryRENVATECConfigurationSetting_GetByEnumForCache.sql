CREATE PROCEDURE qryRENVATECConfigurationSetting_GetByEnumForCache(IN configurationEnum INT)
-- the setting's default, then the values of the templates assigned to each store's zones, then those of its own templates (read last, so they win)
SELECT NULL AS EntityID, s.Value AS SettingValue FROM ConfigurationSetting s WHERE s.ConfigurationEnum = configurationEnum
UNION ALL
SELECT ez.EntityID, v.Value FROM ConfigurationSetting s
JOIN ConfigurationSettingValue v ON v.ConfigurationSettingID = s.ConfigurationSettingID
JOIN ConfigurationZoneTemplate z ON z.ConfigurationTemplateID = v.ConfigurationTemplateID
JOIN EntityZone ez ON ez.ZoneID = z.ZoneID
WHERE s.ConfigurationEnum = configurationEnum
UNION ALL
SELECT t.EntityID, v.Value FROM ConfigurationSetting s
JOIN ConfigurationSettingValue v ON v.ConfigurationSettingID = s.ConfigurationSettingID
JOIN ConfigurationEntityTemplate t ON t.ConfigurationTemplateID = v.ConfigurationTemplateID
WHERE s.ConfigurationEnum = configurationEnum;
