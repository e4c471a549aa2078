DROP PROCEDURE IF EXISTS qryRENVATECConfigurationEntityTemplate_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECConfigurationEntityTemplate_Insert(IN entityID BIGINT, IN configurationTemplateID INT, OUT configurationEntityTemplateID INT)
BEGIN
  -- the new ID is taken first, so that the insert is the last statement and its row is the one counted
  SET configurationEntityTemplateID = (SELECT IFNULL(MAX(t.ConfigurationEntityTemplateID), 0) + 1 FROM ConfigurationEntityTemplate t);
  INSERT INTO ConfigurationEntityTemplate (ConfigurationEntityTemplateID, ConfigurationTemplateID, EntityID) VALUES (configurationEntityTemplateID, configurationTemplateID, entityID);
END//
DELIMITER ;
