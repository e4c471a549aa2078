DROP PROCEDURE IF EXISTS qryMMSZone_Insert;
DELIMITER //
CREATE PROCEDURE qryMMSZone_Insert(IN newZone VARCHAR(100), IN zoneType VARCHAR(50), OUT newZoneId INT)
BEGIN
  -- the zone type is added first when there is none of that name
  INSERT INTO ZoneType (ZoneType) SELECT zoneType FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM ZoneType t WHERE t.ZoneType = zoneType);
  SET newZoneId = (SELECT IFNULL(MAX(z.ZoneID), 0) + 1 FROM Zone z);
  INSERT INTO Zone (ZoneID, Zone, ZoneTypeID) SELECT newZoneId, newZone, MIN(t.ZoneTypeID) FROM ZoneType t WHERE t.ZoneType = zoneType;
END//
DELIMITER ;
