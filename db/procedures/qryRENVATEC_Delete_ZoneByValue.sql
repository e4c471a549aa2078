DROP PROCEDURE IF EXISTS qryRENVATEC_Delete_ZoneByValue;
DELIMITER //
CREATE PROCEDURE qryRENVATEC_Delete_ZoneByValue(IN zone VARCHAR(100), IN zoneType VARCHAR(50))
BEGIN
  DELETE ez FROM EntityZone ez JOIN Zone z ON z.ZoneID = ez.ZoneID JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID WHERE z.Zone = zone AND t.ZoneType = zoneType;
  DELETE z FROM Zone z JOIN ZoneType t ON t.ZoneTypeID = z.ZoneTypeID WHERE z.Zone = zone AND t.ZoneType = zoneType;
END//
DELIMITER ;
