CREATE PROCEDURE qryRENVATECConfigurationSetting_SelectAllBySearchTerm(IN searchTerm VARCHAR(200))
SELECT s.ConfigurationSettingID, s.ConfigurationEnum, s.ConfigurationSubGroupID, s.Name, s.Description, s.Value FROM ConfigurationSetting s
WHERE s.Name LIKE CONCAT('%', searchTerm, '%') OR s.Description LIKE CONCAT('%', searchTerm, '%') ORDER BY s.Name;
