CREATE PROCEDURE qryRENVATECConfigurationSettingValue_Update(IN configurationSettingValueID INT, IN value TEXT)
UPDATE ConfigurationSettingValue v SET v.Value = value WHERE v.ConfigurationSettingValueID = configurationSettingValueID;
