CREATE PROCEDURE qryRENVATECConfigurationEntityTemplate_SelectAll()
SELECT t.ConfigurationEntityTemplateID, t.ConfigurationTemplateID, t.EntityID FROM ConfigurationEntityTemplate t ORDER BY t.ConfigurationTemplateID, t.EntityID;
