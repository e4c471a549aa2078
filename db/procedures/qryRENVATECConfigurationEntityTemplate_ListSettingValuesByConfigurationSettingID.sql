CREATE PROCEDURE qryRENVATECConfigurationEntityTemplate_ListSettingValuesByConfigurationSettingID(IN configurationSettingID INT)
SELECT v.ConfigurationSettingValueID, v.ConfigurationSettingID, v.ConfigurationTemplateID, v.Value, e.EntityID
FROM ConfigurationSettingValue v JOIN ConfigurationEntityTemplate e ON e.ConfigurationTemplateID = v.ConfigurationTemplateID
WHERE v.ConfigurationSettingID = configurationSettingID ORDER BY e.EntityID;
