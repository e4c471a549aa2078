CREATE PROCEDURE qryRENVATECConfigurationZoneTemplate_DeleteByTemplateAndZone(IN zoneID BIGINT, IN configurationTemplateID INT)
DELETE t FROM ConfigurationZoneTemplate t WHERE t.ZoneID = zoneID AND t.ConfigurationTemplateID = configurationTemplateID;
