CREATE PROCEDURE qryRENVATECConfigurationSetting_UpdateValue(IN configurationEnum INT, IN value TEXT)
UPDATE ConfigurationSetting s SET s.Value = value WHERE s.ConfigurationEnum = configurationEnum;
