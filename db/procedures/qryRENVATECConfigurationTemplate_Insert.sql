DROP PROCEDURE IF EXISTS qryRENVATECConfigurationTemplate_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECConfigurationTemplate_Insert(IN name VARCHAR(200), OUT configurationTemplateID INT)
BEGIN
  -- the new ID is taken first, so that the insert is the last statement and its row is the one counted
  SET configurationTemplateID = (SELECT IFNULL(MAX(t.ConfigurationTemplateID), 0) + 1 FROM ConfigurationTemplate t);
  INSERT INTO ConfigurationTemplate (ConfigurationTemplateID, Name) VALUES (configurationTemplateID, name);
END//
DELIMITER ;
