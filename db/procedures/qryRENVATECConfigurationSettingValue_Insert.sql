DROP PROCEDURE IF EXISTS qryRENVATECConfigurationSettingValue_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECConfigurationSettingValue_Insert(IN configurationSettingID INT, IN configurationTemplateID INT, IN value TEXT, OUT configurationSettingValueID INT)
BEGIN
  -- the new ID is taken first, so that the insert is the last statement and its row is the one counted
  SET configurationSettingValueID = (SELECT IFNULL(MAX(v.ConfigurationSettingValueID), 0) + 1 FROM ConfigurationSettingValue v);
  INSERT INTO ConfigurationSettingValue (ConfigurationSettingValueID, ConfigurationSettingID, ConfigurationTemplateID, Value) VALUES (configurationSettingValueID, configurationSettingID, configurationTemplateID, value);
END//
DELIMITER ;
