DROP PROCEDURE IF EXISTS qryRENVATEC_Create_ZoneType;
DELIMITER //
CREATE PROCEDURE qryRENVATEC_Create_ZoneType(IN characteristicId INT, IN zoneType VARCHAR(50), OUT result INT)
BEGIN
  -- the zone type of the characteristic, and a zone of it for each of the characteristic's values
  SET result = (SELECT IFNULL(MAX(t.ZoneTypeID), 0) + 1 FROM ZoneType t);
  INSERT INTO ZoneType (ZoneTypeID, ZoneType, CharacteristicID) VALUES (result, zoneType, characteristicId);
  INSERT INTO Zone (Zone, ZoneTypeID, CharacteristicValueID)
  SELECT v.CharacteristicValue, result, v.CharacteristicValueID FROM CharacteristicValue v WHERE v.CharacteristicID = characteristicId;
END//
DELIMITER ;
