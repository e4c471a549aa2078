CREATE PROCEDURE qryRENVATECConfigurationZoneTemplate_SelectAll()
SELECT t.ConfigurationZoneTemplateID, t.ConfigurationTemplateID, t.ZoneID FROM ConfigurationZoneTemplate t ORDER BY t.ConfigurationTemplateID, t.ZoneID;
