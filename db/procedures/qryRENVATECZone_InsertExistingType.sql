DROP PROCEDURE IF EXISTS qryRENVATECZone_InsertExistingType;
DELIMITER //
CREATE PROCEDURE qryRENVATECZone_InsertExistingType(IN zone VARCHAR(100), IN zoneTypeID INT, OUT zoneID INT, IN shortName VARCHAR(50))
BEGIN
  -- the new ID is taken first, so that the insert is the last statement and its row is the one counted
  SET zoneID = (SELECT IFNULL(MAX(z.ZoneID), 0) + 1 FROM Zone z);
  INSERT INTO Zone (ZoneID, Zone, ZoneTypeID, ShortName) VALUES (zoneID, zone, zoneTypeID, shortName);
END//
DELIMITER ;
