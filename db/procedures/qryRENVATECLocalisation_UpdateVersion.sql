DROP PROCEDURE IF EXISTS qryRENVATECLocalisation_UpdateVersion;
DELIMITER //
CREATE PROCEDURE qryRENVATECLocalisation_UpdateVersion()
BEGIN
  INSERT INTO LocalisationVersion (Version) SELECT 0 FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM LocalisationVersion);
  UPDATE LocalisationVersion v SET v.Version = v.Version + 1;
END//
DELIMITER ;
