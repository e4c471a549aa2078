CREATE PROCEDURE qryRENVATECConfigurationEntityTemplate_DeleteByTemplateAndEntity(IN entityID BIGINT, IN configurationTemplateID INT)
DELETE t FROM ConfigurationEntityTemplate t WHERE t.EntityID = entityID AND t.ConfigurationTemplateID = configurationTemplateID;
