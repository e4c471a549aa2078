CREATE PROCEDURE qryRENVATECConfigurationSubGroup_SelectAll()
SELECT s.ConfigurationSubGroupID, s.ConfigurationGroupID, s.Name, s.SortOrder FROM ConfigurationSubGroup s ORDER BY s.ConfigurationGroupID, s.SortOrder, s.Name;
