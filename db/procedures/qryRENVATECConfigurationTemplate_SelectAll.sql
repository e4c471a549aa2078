CREATE PROCEDURE qryRENVATECConfigurationTemplate_SelectAll()
SELECT t.ConfigurationTemplateID, t.Name FROM ConfigurationTemplate t ORDER BY t.Name;
