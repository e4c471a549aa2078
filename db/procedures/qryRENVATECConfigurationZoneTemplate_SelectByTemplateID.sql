CREATE PROCEDURE qryRENVATECConfigurationZoneTemplate_SelectByTemplateID(IN configurationTemplateID INT)
SELECT t.ConfigurationZoneTemplateID, t.ConfigurationTemplateID, t.ZoneID FROM ConfigurationZoneTemplate t WHERE t.ConfigurationTemplateID = configurationTemplateID ORDER BY t.ZoneID;
