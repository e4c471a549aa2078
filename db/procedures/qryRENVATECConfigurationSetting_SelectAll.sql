CREATE PROCEDURE qryRENVATECConfigurationSetting_SelectAll()
SELECT s.ConfigurationSettingID, s.ConfigurationEnum, s.ConfigurationSubGroupID, s.Name, s.Description, s.Value FROM ConfigurationSetting s ORDER BY s.Name;
