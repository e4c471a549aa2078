DROP PROCEDURE IF EXISTS qryMMSZone_InsertExistingType;
DELIMITER //
CREATE PROCEDURE qryMMSZone_InsertExistingType(IN newZone VARCHAR(100), IN zoneTypeId BIGINT, OUT newZoneId INT, IN value4 VARCHAR(50))
BEGIN
  -- value4: the zone's short name
  SET newZoneId = (SELECT IFNULL(MAX(z.ZoneID), 0) + 1 FROM Zone z);
  INSERT INTO Zone (ZoneID, Zone, ZoneTypeID, ShortName) VALUES (newZoneId, newZone, zoneTypeId, value4);
END//
DELIMITER ;
