CREATE PROCEDURE qryRENVATECConfigurationSettingValue_ListByZoneID(IN zoneID BIGINT)
SELECT v.ConfigurationSettingValueID, v.ConfigurationSettingID, v.ConfigurationTemplateID, v.Value, s.ConfigurationEnum, s.Name, z.ZoneID
FROM ConfigurationZoneTemplate z JOIN ConfigurationSettingValue v ON v.ConfigurationTemplateID = z.ConfigurationTemplateID
JOIN ConfigurationSetting s ON s.ConfigurationSettingID = v.ConfigurationSettingID
WHERE z.ZoneID = zoneID ORDER BY s.Name;
