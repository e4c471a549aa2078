DROP PROCEDURE IF EXISTS qryRENVATEC_Delete_ZoneType;
DELIMITER //
CREATE PROCEDURE qryRENVATEC_Delete_ZoneType(IN characteristicId INT)
BEGIN
  DELETE ez FROM EntityZone ez JOIN Zone z ON z.ZoneID = ez.ZoneID JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID WHERE t.CharacteristicID = characteristicId;
  DELETE z FROM Zone z JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID WHERE t.CharacteristicID = characteristicId;
  DELETE t FROM ZoneType t WHERE t.CharacteristicID = characteristicId;
END//
DELIMITER ;
