CREATE PROCEDURE qryRENVATECConfigurationGroup_SelectAll()
SELECT g.ConfigurationGroupID, g.Name, g.SortOrder FROM ConfigurationGroup g ORDER BY g.SortOrder, g.Name;
