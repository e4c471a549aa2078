DROP PROCEDURE IF EXISTS qryRENVATECConfigurationZoneTemplate_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECConfigurationZoneTemplate_Insert(IN zoneID BIGINT, IN configurationTemplateID INT, OUT configurationZoneTemplateID INT)
BEGIN
  -- the new ID is taken first, so that the insert is the last statement and its row is the one counted
  SET configurationZoneTemplateID = (SELECT IFNULL(MAX(t.ConfigurationZoneTemplateID), 0) + 1 FROM ConfigurationZoneTemplate t);
  INSERT INTO ConfigurationZoneTemplate (ConfigurationZoneTemplateID, ConfigurationTemplateID, ZoneID) VALUES (configurationZoneTemplateID, configurationTemplateID, zoneID);
END//
DELIMITER ;
