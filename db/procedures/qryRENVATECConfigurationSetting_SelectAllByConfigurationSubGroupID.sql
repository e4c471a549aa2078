CREATE PROCEDURE qryRENVATECConfigurationSetting_SelectAllByConfigurationSubGroupID(IN configurationSubGroupID INT)
SELECT s.ConfigurationSettingID, s.ConfigurationEnum, s.ConfigurationSubGroupID, s.Name, s.Description, s.Value FROM ConfigurationSetting s
WHERE s.ConfigurationSubGroupID = configurationSubGroupID ORDER BY s.Name;
